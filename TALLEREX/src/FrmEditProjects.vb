''' <summary>
''' The project editor: the projects are listed in a grid (reference, name, description, start
''' date); a changed row is written back to its accounts record when the form is saved.
''' </summary>
Public Class FrmEditProjects
    Inherits Form

    Friend ProjectGrid As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False}
    Friend WithEvents SaveButton As New Button With {.Text = "Save", .Dock = DockStyle.Bottom}
    ''' <summary>
    ''' Holds the projects edited since the last save. As a set, a project edited in several cells
    ''' is updated only once.
    ''' </summary>
    Private ReadOnly changed As New HashSet(Of ProjectFunctions.Project)

    Public Sub New()
        Text = "Edit projects"
        Size = New Drawing.Size(640, 400)
        ProjectGrid.Columns.Add("Reference", "Reference")
        ProjectGrid.Columns.Add("Name", "Name")
        ProjectGrid.Columns.Add("Description", "Description")
        ProjectGrid.Columns.Add("StartDate", "Start date")
        ' Reference is read-only and is never copied back to the project.
        ProjectGrid.Columns(0).ReadOnly = True
        Controls.Add(ProjectGrid)
        Controls.Add(SaveButton)
        AddHandler ProjectGrid.CellEndEdit, AddressOf ProjectGrid_CellEndEdit
    End Sub

    Friend Sub LoadProjects(ByVal projects As List(Of ProjectFunctions.Project))
        ProjectGrid.Rows.Clear()
        For Each project In projects
            Dim index = ProjectGrid.Rows.Add(project.Reference, project.NAME, project.Description, project.StartDate.ToShortDateString())
            ' The Tag keeps the project object, so CellEndEdit can change that object directly.
            ProjectGrid.Rows(index).Tag = project
        Next
    End Sub

    Private Sub ProjectGrid_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs)
        Dim row = ProjectGrid.Rows(e.RowIndex)
        Dim project = CType(row.Tag, ProjectFunctions.Project)
        ' All three editable cells are copied back, whichever one was edited.
        project.NAME = CStr(row.Cells(1).Value)
        project.Description = CStr(row.Cells(2).Value)
        Dim startDate As Date
        ' An unparsable date is ignored and the old start date is kept, while the cell still shows
        ' the typed text.
        If Date.TryParse(CStr(row.Cells(3).Value), startDate) Then project.StartDate = startDate
        changed.Add(project)
    End Sub

    Private Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click
        For Each project In changed
            ' If an update throws, the loop stops, and the Clear and Close below are skipped.
            project.update()
        Next
        changed.Clear()
        Close()
    End Sub

End Class
