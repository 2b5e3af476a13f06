' Registers fourteen settings, all in the same SettingsSection value, by pairing each addParameter
' call with a registerOperation call. Each registerOperation call reuses the first-argument lookup
' of the addParameter call just before it and passes the number 16. Every name and text comes from
' StringTable.Lookup rather than being written inline. Four entries pass a list of strings as the
' last argument, and the rest pass Nothing there. Apart from those differences, every call passes
' the same three False flags, an empty string and Nothing.
Imports AdvantageCommonCode.Settings

Partial Module SettingsRegistrar
    ''' <summary>
    ''' Initializes the setting values that will be used with the various setting operations.
    ''' </summary>
    Private Sub RegisterDefaultSettings2()
        ' This entry casts 2 to ParameterType, as does only the entry with the fifteen-item list;
        ' every other entry casts 0 or 1.
        addParameter(StringTable.Lookup(-1251790181), StringTable.Lookup(-1251929518), StringTable.Lookup(-1251512496), StringTable.Lookup(-1251929539), CType(2, ParameterType), False, False, CType(2, SettingsSection), False, "", Nothing, Nothing)
        registerOperation(StringTable.Lookup(-1251790181), 16)

        ' This entry's third and fourth lookups match those of a later entry, so changing either
        ' string alters both settings.
        addParameter(StringTable.Lookup(-1251790581), StringTable.Lookup(-1251929624), StringTable.Lookup(-1251581253), StringTable.Lookup(-1251929650), CType(0, ParameterType), False, False, CType(2, SettingsSection), False, "", Nothing, Nothing)
        registerOperation(StringTable.Lookup(-1251790581), 16)

        addParameter(StringTable.Lookup(-1251790629), StringTable.Lookup(-1251929727), StringTable.Lookup(-1251790615), StringTable.Lookup(-1251929771), CType(0, ParameterType), False, False, CType(2, SettingsSection), False, "", Nothing, Nothing)
        registerOperation(StringTable.Lookup(-1251790629), 16)

        addParameter(StringTable.Lookup(-1251790703), StringTable.Lookup(-1251929814), StringTable.Lookup(-1251790662), StringTable.Lookup(-1251929858), CType(0, ParameterType), False, False, CType(2, SettingsSection), False, "", Nothing, Nothing)
        registerOperation(StringTable.Lookup(-1251790703), 16)

        ' This entry differs from the earlier entry with the same third and fourth lookups only in
        ' its first two arguments.
        addParameter(StringTable.Lookup(-1251790722), StringTable.Lookup(-1251929940), StringTable.Lookup(-1251581253), StringTable.Lookup(-1251929650), CType(0, ParameterType), False, False, CType(2, SettingsSection), False, "", Nothing, Nothing)
        registerOperation(StringTable.Lookup(-1251790722), 16)

        ' This entry and the two after it share the same third-argument lookup and all cast 1 to
        ' ParameterType.
        addParameter(StringTable.Lookup(-1251790301), StringTable.Lookup(-1251929969), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251930030), CType(1, ParameterType), False, False, CType(2, SettingsSection), False, "", Nothing, Nothing)
        registerOperation(StringTable.Lookup(-1251790301), 16)

        addParameter(StringTable.Lookup(-1251585252), StringTable.Lookup(-1251928071), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251928128), CType(1, ParameterType), False, False, CType(2, SettingsSection), False, "", Nothing, Nothing)
        registerOperation(StringTable.Lookup(-1251585252), 16)

        addParameter(StringTable.Lookup(-1251585307), StringTable.Lookup(-1251928233), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251928273), CType(1, ParameterType), False, False, CType(2, SettingsSection), False, "", Nothing, Nothing)
        registerOperation(StringTable.Lookup(-1251585307), 16)

        ' This entry shares its third-argument lookup with a later entry that also casts 1 to
        ' ParameterType.
        addParameter(StringTable.Lookup(-1251614716), StringTable.Lookup(-1251928413), StringTable.Lookup(-1251701331), StringTable.Lookup(-1251928453), CType(1, ParameterType), False, False, CType(2, SettingsSection), False, "", Nothing, Nothing)
        registerOperation(StringTable.Lookup(-1251614716), 16)

        ' The string passed as the third argument is also the first of the seven strings in the
        ' trailing list.
        addParameter(StringTable.Lookup(-1251585411), StringTable.Lookup(-1251928566), StringTable.Lookup(-1251585448), StringTable.Lookup(-1251928609), CType(0, ParameterType), False, False, CType(2, SettingsSection), False, "", Nothing, New List(Of String) From {StringTable.Lookup(-1251585448), StringTable.Lookup(-1251580603), StringTable.Lookup(-1251480082), StringTable.Lookup(-1251479977), StringTable.Lookup(-1251580705), StringTable.Lookup(-1251499438), StringTable.Lookup(-1251588918)})
        registerOperation(StringTable.Lookup(-1251585411), 16)

        ' As in the entry before it, the third argument's lookup reappears as the first item of
        ' its two-item list.
        addParameter(StringTable.Lookup(-1251585483), StringTable.Lookup(-1251928698), StringTable.Lookup(-1251928728), StringTable.Lookup(-1251928744), CType(0, ParameterType), False, False, CType(2, SettingsSection), False, "", Nothing, New List(Of String) From {StringTable.Lookup(-1251928728), StringTable.Lookup(-1251585519)})
        registerOperation(StringTable.Lookup(-1251585483), 16)

        ' The third argument's lookup is the fifth of the fifteen list items rather than the
        ' first, unlike the other list-bearing entries.
        addParameter(StringTable.Lookup(-1251607622), StringTable.Lookup(-1251928832), StringTable.Lookup(-1251596285), StringTable.Lookup(-1251928857), CType(2, ParameterType), False, False, CType(2, SettingsSection), False, "", Nothing, New List(Of String) From {StringTable.Lookup(-1251596177), StringTable.Lookup(-1251596220), StringTable.Lookup(-1251596227), StringTable.Lookup(-1251596246), StringTable.Lookup(-1251596285), StringTable.Lookup(-1251594245), StringTable.Lookup(-1251594285), StringTable.Lookup(-1251594293), StringTable.Lookup(-1251594333), StringTable.Lookup(-1251594341), StringTable.Lookup(-1251594381), StringTable.Lookup(-1251594389), StringTable.Lookup(-1251594429), StringTable.Lookup(-1251512528), StringTable.Lookup(-1251594456)})
        registerOperation(StringTable.Lookup(-1251607622), 16)

        addParameter(StringTable.Lookup(-1251614511), StringTable.Lookup(-1251928906), StringTable.Lookup(-1251701331), StringTable.Lookup(-1251928952), CType(1, ParameterType), False, False, CType(2, SettingsSection), False, "", Nothing, Nothing)
        registerOperation(StringTable.Lookup(-1251614511), 16)

        ' This is the last registration, and its third argument again matches the first item of
        ' its two-item list.
        addParameter(StringTable.Lookup(-1251790043), StringTable.Lookup(-1251939343), StringTable.Lookup(-1251790051), StringTable.Lookup(-1251939364), CType(0, ParameterType), False, False, CType(2, SettingsSection), False, "", Nothing, New List(Of String) From {StringTable.Lookup(-1251790051), StringTable.Lookup(-1251790068)})
        registerOperation(StringTable.Lookup(-1251790043), 16)
    End Sub
End Module
