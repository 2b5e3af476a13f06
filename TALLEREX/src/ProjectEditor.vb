''' <summary>
''' Opens the project editor as a modal dialog inside a sales ledger session, and closes the session
''' afterwards.
''' </summary>
Public NotInheritable Class ProjectEditor

    Private Shared editForm As FrmEditProjects = Nothing                  'form for viewing the projects
    Private Shared insideCrm As Boolean = False                           'flag to show whether this form is operating inside the crm or not

    Friend Shared Sub OpenProjectEditor()
        Cursor.Current = Cursors.WaitCursor

        ' A new form replaces any earlier one held in the shared field, so each call starts from a
        ' freshly loaded project list.
        editForm = New FrmEditProjects

        Dim clLoadedProjects As List(Of ProjectFunctions.Project)

        ' Projects load before the Try, so a failure here reaches the caller without the error box
        ' and before this method opens its own session; the menu opens one first.
        clLoadedProjects = ProjectFunctions.Project.getProjects(TALLEREX.Constants.AccountFilter.All, True, False, False, Nothing, Nothing)

        editForm.LoadProjects(clLoadedProjects)

        Try
            Call SageAccountsSession.OpenSession(TALLEREX.Constants.AccountFilter.SalesLedger, False, 0, 0, False, False)

            ' The cursor goes back to the arrow before ShowDialog so the modal form is not shown
            ' with the wait cursor.
            Cursor.Current = Cursors.Arrow

            editForm.ShowDialog()
        Catch ex As Exception
            Cursor.Current = Cursors.Arrow
            MessageBox.Show("Error: " & ex.ToString, "Unable to edit projects", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor.Current = Cursors.WaitCursor
            ' Runs even when opening the session or the dialog throws, so the session is always
            ' closed.
            Call SageAccountsSession.CloseSession(False, True, False)
            editForm.Dispose()
            Cursor.Current = Cursors.Arrow
        End Try
    End Sub

    Friend Shared Sub PreviewProject(ByVal project As ProjectFunctions.Project)
        Cursor.Current = Cursors.WaitCursor
        Cursor.Current = Cursors.Arrow
    End Sub

End Class
