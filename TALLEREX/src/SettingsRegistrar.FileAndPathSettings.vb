' Registers application settings with the AdvantageCommonCode settings store, in three groups.
' Each setting is declared with addParameter and then passed to registerOperation under the same
' looked-up key, so the two calls must stay paired and use identical keys. Keys, texts and most
' defaults come from StringTable.Lookup rather than literals. Because the Subs are Private, only
' code in this module, including its other partial parts, can call them.
Imports AC = AdvantageCommonCode
Partial Module SettingsRegistrar
    ''' <summary>
    ''' Registers eight fileParameter settings, each followed by registerOperation with 52. All of
    ''' them end with the same arguments (False, String.Empty, Nothing) and differ only in type,
    ''' texts and the two Boolean flags.
    ''' </summary>
    Private Sub RegisterCoreSettings2()

        ' The third argument is built at run time by appending a looked-up suffix to
        ' AppEnvironment.CommonDataFolder. No separator is added here, so any path separator must
        ' come from the folder value or the suffix.
        AC.Settings.addParameter(StringTable.Lookup(-1251796964), StringTable.Lookup(-1251944303), AppEnvironment.CommonDataFolder & StringTable.Lookup(-1251944336), StringTable.Lookup(-1251944364), AC.Settings.ParameterType.String, False, False, AC.Settings.SettingsSection.fileParameter, False, String.Empty, Nothing, Nothing)
        AC.Settings.registerOperation(StringTable.Lookup(-1251796964), 52)

        ' The choice list holds the strings "1" through "12", made with CStr, so a stored choice
        ' is text such as "7" rather than a number.
        AC.Settings.addParameter(StringTable.Lookup(-1251796615), StringTable.Lookup(-1251944431), StringTable.Lookup(-1251481611), StringTable.Lookup(-1251942413), AC.Settings.ParameterType.List, False, False, AC.Settings.SettingsSection.fileParameter, False, String.Empty, Nothing, New List(Of String) From {CStr(1), CStr(2), CStr(3), CStr(4), CStr(5), CStr(6), CStr(7), CStr(8), CStr(9), CStr(10), CStr(11), CStr(12)})
        AC.Settings.registerOperation(StringTable.Lookup(-1251796615), 52)

        ' This setting and the next three pass True as the seventh argument, where the first two
        ' and last two in this Sub pass False.
        AC.Settings.addParameter(StringTable.Lookup(-1251942472), StringTable.Lookup(-1251942506), StringTable.Lookup(-1251942526), StringTable.Lookup(-1251942574), AC.Settings.ParameterType.String, False, True, AC.Settings.SettingsSection.fileParameter, False, String.Empty, Nothing, Nothing)
        AC.Settings.registerOperation(StringTable.Lookup(-1251942472), 52)

        AC.Settings.addParameter(StringTable.Lookup(-1251942629), StringTable.Lookup(-1251942666), StringTable.Lookup(-1251942685), StringTable.Lookup(-1251942736), AC.Settings.ParameterType.String, False, True, AC.Settings.SettingsSection.fileParameter, False, String.Empty, Nothing, Nothing)
        AC.Settings.registerOperation(StringTable.Lookup(-1251942629), 52)

        AC.Settings.addParameter(StringTable.Lookup(-1251942786), StringTable.Lookup(-1251942832), StringTable.Lookup(-1251942840), StringTable.Lookup(-1251942908), AC.Settings.ParameterType.String, False, True, AC.Settings.SettingsSection.fileParameter, False, String.Empty, Nothing, Nothing)
        AC.Settings.registerOperation(StringTable.Lookup(-1251942786), 52)

        ' This is the only Numeric-typed setting in the module.
        AC.Settings.addParameter(StringTable.Lookup(-1251827049), StringTable.Lookup(-1251942967), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251943005), AC.Settings.ParameterType.Numeric, False, True, AC.Settings.SettingsSection.fileParameter, False, String.Empty, Nothing, Nothing)
        AC.Settings.registerOperation(StringTable.Lookup(-1251827049), 52)

        AC.Settings.addParameter(StringTable.Lookup(-1251825468), StringTable.Lookup(-1251943057), StringTable.Lookup(-1251943095), StringTable.Lookup(-1251943132), AC.Settings.ParameterType.String, False, False, AC.Settings.SettingsSection.fileParameter, False, String.Empty, Nothing, Nothing)
        AC.Settings.registerOperation(StringTable.Lookup(-1251825468), 52)

        AC.Settings.addParameter(StringTable.Lookup(-1251825499), StringTable.Lookup(-1251943210), StringTable.Lookup(-1251943234), StringTable.Lookup(-1251943249), AC.Settings.ParameterType.String, False, False, AC.Settings.SettingsSection.fileParameter, False, String.Empty, Nothing, Nothing)
        AC.Settings.registerOperation(StringTable.Lookup(-1251825499), 52)
    End Sub

    ''' <summary>
    ''' Registers one userParameter List setting, paired with registerOperation value 23.
    ''' </summary>
    Private Sub RegisterListSettings()

        ' The third argument uses the same lookup as the second list entry, so it names one of the
        ' offered choices. The sixth argument is True here, unlike every file setting above.
        AC.Settings.addParameter(StringTable.Lookup(-1251943371), StringTable.Lookup(-1251943378), StringTable.Lookup(-1251924378), StringTable.Lookup(-1251945479), AC.Settings.ParameterType.List, True, False, AC.Settings.SettingsSection.userParameter, False, String.Empty, Nothing, New List(Of String) From {StringTable.Lookup(-1251924401), StringTable.Lookup(-1251924378), StringTable.Lookup(-1251924429), StringTable.Lookup(-1251924447), StringTable.Lookup(-1251924459)})
        AC.Settings.registerOperation(StringTable.Lookup(-1251943371), 23)
    End Sub

    Private Sub RegisterPathSettings()

        ' This is a pathParameter setting whose third argument is also rooted at
        ' AppEnvironment.CommonDataFolder. Its second and fourth arguments use the same lookup,
        ' and it is paired with registerOperation value 99.
        AC.Settings.addParameter(StringTable.Lookup(-1251481627), StringTable.Lookup(-1251945533), AppEnvironment.CommonDataFolder & StringTable.Lookup(-1251945569), StringTable.Lookup(-1251945533), AC.Settings.ParameterType.String, True, False, AC.Settings.SettingsSection.pathParameter, False, String.Empty, Nothing, Nothing)
        AC.Settings.registerOperation(StringTable.Lookup(-1251481627), 99)
    End Sub

End Module
