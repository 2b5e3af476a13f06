Imports System.Windows.Forms

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the main window once, in a data folder of its own, and closes the dialogs a step opens
''' (recording their names), as a user would.
''' </summary>
Public Module TestSupport

    Private mainWindow As FrmMain

    Friend ReadOnly Property DataFolder As String = Path.Combine(Path.GetTempPath(), "tallerex-tests-" & Process.GetCurrentProcess().Id)

    Friend Function StartMainWindow() As FrmMain
        If mainWindow Is Nothing Then
            Directory.CreateDirectory(DataFolder)
            AppEnvironment.CommonDataFolder = DataFolder
            SageIconInstaller.InstallIcon.MenuFile = Path.Combine(DataFolder, "menu.txt")
            mainWindow = Global.TALLEREX.My.MyProject.Forms.FrmMain
            mainWindow.Show()
            ' Under Mono the first product tab is not drawn until a tab is chosen, so choose it as
            ' a user would.
            mainWindow.MainTabs.SelectedIndex = 1
            mainWindow.MainTabs.SelectedIndex = 0
            Application.DoEvents()
        End If
        Return mainWindow
    End Function

    ''' <summary>Closes the main window once its tests are done.</summary>
    Public NotInheritable Class MainWindowFixture
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
            If mainWindow IsNot Nothing Then
                mainWindow.Dispose()
                mainWindow = Nothing
            End If
            Application.DoEvents()
        End Sub
    End Class

    ''' <summary>Runs the step and returns the name and text of each window it opened, closing them.</summary>
    Friend Function DialogsOpenedBy(ByVal stepToRun As Action) As List(Of String)
        Dim opened As New List(Of String)
        WhenOpened(Sub()
                       stepToRun()
                       Application.DoEvents()
                   End Sub,
                   Sub(window)
                       opened.Add(window.GetType().Name & ":" & window.Name & ":" & window.Text)
                       window.Close()
                   End Sub)
        Return opened
    End Function

    ''' <summary>Runs the step, handing each window it opens to answer, as a user would.</summary>
    Friend Sub WhenOpened(ByVal stepToRun As Action, ByVal answerWindow As Action(Of Form))
        Dim known As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Using closer As New Timer With {.Interval = 50}
            AddHandler closer.Tick, Sub()
                                        For Each w In Application.OpenForms.Cast(Of Form)().Where(Function(f) Not known.Contains(f)).ToList()
                                            known.Add(w)
                                            answerWindow(w)
                                        Next
                                    End Sub
            closer.Start()
            stepToRun()
        End Using
    End Sub

    ''' <summary>Answers a file dialog with the file name and its button (Open or Save), as a user would.</summary>
    Friend Sub AnswerFileDialog(ByVal dialog As Form, ByVal fileName As String, ByVal buttonText As String)
        Dim controls = AllControls(dialog).ToList()
        controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
        controls.OfType(Of Button)().First(Function(b) b.Text = buttonText).PerformClick()
    End Sub

    Friend Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

End Module
