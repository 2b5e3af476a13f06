''' <summary>
''' A dialog for choosing among seven tag options, with a select-all box kept in step with them. The
''' constructor ticks the options whose tag strings appear in the list it is given. Ticking
''' select-all sets all seven options, and any option change recomputes select-all while
''' _disableCheck is set. OK rejects an empty selection; otherwise it hands back the chosen tags
''' through Tag with DialogResult OK. Cancel closes the dialog with DialogResult Cancel.
''' </summary>
Public NotInheritable Class OptionSelectionForm

    Dim _docTags As List(Of String)
    Dim _disableCheck As Boolean = False

    Public Sub New(tags As List(Of String))

        ' This call is required by the designer.
        InitializeComponent()

        ' Strings that match none of the seven lookups are skipped, and a repeated tag only ticks
        ' the same box again.
        _docTags = tags

        For Each tagName As String In _docTags
            Select Case tagName
                Case StringTable.Lookup(-1251482616)
                    Me.FirstOption.Checked = True
                Case StringTable.Lookup(-1251501904)
                    Me.SeventhOption.Checked = True
                Case StringTable.Lookup(-1251500066)
                    Me.SixthOption.Checked = True
                Case StringTable.Lookup(-1251477064)
                    Me.SecondOption.Checked = True
                Case StringTable.Lookup(-1251477128)
                    Me.FifthOption.Checked = True
                Case StringTable.Lookup(-1251477398)
                    Me.FourthOption.Checked = True
                Case StringTable.Lookup(-1251500404)
                    Me.ThirdOption.Checked = True
            End Select
        Next
    End Sub

    Private Sub selectAllTags(sender As Object, e As EventArgs) Handles SelectAllBox.CheckedChanged
        If Not _disableCheck Then selectAllTags(SelectAllBox.Checked)
    End Sub

    Private Sub selectAllTags(value As Boolean)
        ' Each assignment below raises selectOne, so select-all may briefly read False partway
        ' through, but after the last option is set it ends up equal to value.
        SelectAllBox.Checked = value
        FirstOption.Checked = value
        SeventhOption.Checked = value
        SixthOption.Checked = value
        SecondOption.Checked = value
        FifthOption.Checked = value
        FourthOption.Checked = value
        ThirdOption.Checked = value
    End Sub

    Private Sub selectAll()
        If FirstOption.Checked AndAlso SeventhOption.Checked AndAlso SixthOption.Checked AndAlso SecondOption.Checked AndAlso FifthOption.Checked AndAlso FourthOption.Checked AndAlso ThirdOption.Checked Then
            SelectAllBox.Checked = True
        Else
            SelectAllBox.Checked = False
        End If
    End Sub

    Private Sub selectOne(sender As Object, e As EventArgs) Handles FirstOption.CheckedChanged, SeventhOption.CheckedChanged, SixthOption.CheckedChanged, SecondOption.CheckedChanged, FifthOption.CheckedChanged, FourthOption.CheckedChanged, ThirdOption.CheckedChanged
        ' Without this guard, unticking one option would set SelectAllBox to False, and its
        ' handler would then untick all seven.
        _disableCheck = True
        selectAll()
        _disableCheck = False
    End Sub

    Private Sub cancel_Btn_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cont_btn_Click(sender As Object, e As EventArgs) Handles OkButton.Click

        ' When nothing is ticked, a message is shown and the dialog stays open with no
        ' DialogResult set.
        If Not FirstOption.Checked AndAlso Not SeventhOption.Checked AndAlso Not SixthOption.Checked AndAlso Not SecondOption.Checked AndAlso Not FifthOption.Checked AndAlso Not FourthOption.Checked AndAlso Not ThirdOption.Checked Then
            MessageBox.Show(StringTable.Lookup(-1251613698))
            Exit Sub

        End If

        ' A new list is built, so the list given to the constructor is not changed; tags come out
        ' in the order of the checks below, not in the input order.
        _docTags = New List(Of String)

        If FirstOption.Checked Then _docTags.Add(StringTable.Lookup(-1251482616))
        If SeventhOption.Checked Then _docTags.Add(StringTable.Lookup(-1251501904))
        If SixthOption.Checked Then _docTags.Add(StringTable.Lookup(-1251500066))
        If SecondOption.Checked Then _docTags.Add(StringTable.Lookup(-1251477064))
        If FifthOption.Checked Then _docTags.Add(StringTable.Lookup(-1251477128))
        If FourthOption.Checked Then _docTags.Add(StringTable.Lookup(-1251477398))
        If ThirdOption.Checked Then _docTags.Add(StringTable.Lookup(-1251500404))

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Tag = _docTags

        Me.Close()


    End Sub
End Class
