' Registers application settings with AdvantageCommonCode.Settings in four groups, one private Sub
' per group. Each group is a flat run of paired calls: addParameter describes a setting from
' strings fetched through StringTable.Lookup, then registerOperation binds the same key to an
' integer code shared by the whole group. The codes are 43 for the core group, 23 for line items,
' 25 for billing and 26 for reports. Every setting here goes into SettingsSection 2 and passes the
' same trailing arguments, so the groups differ mainly in ParameterType, the seventh Boolean and
' the strings. No state is kept between calls, and each registerOperation sits directly after the
' addParameter for its key.
Imports TALLEREX.LineItemFunctions

Partial Module SettingsRegistrar

    ''' <summary>
    ''' Registers fifteen settings, all with ParameterType 0 and both Booleans False, and ties each
    ''' to operation code 43. The pairs are independent, so a new setting can be added as another
    ''' addParameter/registerOperation pair anywhere in the Sub.
    ''' </summary>
    Private Sub RegisterCoreSettings()
        ' Sets the pattern used for every call in this file: the first lookup is the key, followed
        ' by three more looked-up strings, then the ParameterType cast from an integer and the
        ' SettingsSection cast from 2.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251793008), StringTable.Lookup(-1251940009), StringTable.Lookup(-1251480097), StringTable.Lookup(-1251940044), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        ' The key is looked up again here with the same ID instead of being stored in a variable.
        ' If an ID is edited in only one of the two calls, the operation is registered under a
        ' different string than the parameter. For example, -1251793008 must appear in both calls.
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251793008), 43)

        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251793033), StringTable.Lookup(-1251939818), StringTable.Lookup(-1251580666), StringTable.Lookup(-1251939844), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251793033), 43)

        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251793041), StringTable.Lookup(-1251941257), StringTable.Lookup(-1251693521), StringTable.Lookup(-1251941308), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251793041), 43)

        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251793091), StringTable.Lookup(-1251941351), StringTable.Lookup(-1251793087), StringTable.Lookup(-1251935250), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251793091), 43)

        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251793123), StringTable.Lookup(-1251939619), StringTable.Lookup(-1251785535), StringTable.Lookup(-1251939673), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251793123), 43)

        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251793160), StringTable.Lookup(-1251939720), StringTable.Lookup(-1251794477), StringTable.Lookup(-1251939769), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251793160), 43)

        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251793190), StringTable.Lookup(-1251940071), StringTable.Lookup(-1251580638), StringTable.Lookup(-1251940100), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251793190), 43)

        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251793258), StringTable.Lookup(-1251935325), StringTable.Lookup(-1251793217), StringTable.Lookup(-1251935349), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251793258), 43)

        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251793302), StringTable.Lookup(-1251935417), StringTable.Lookup(-1251793296), StringTable.Lookup(-1251935442), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251793302), 43)

        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251793353), StringTable.Lookup(-1251940213), StringTable.Lookup(-1251611800), StringTable.Lookup(-1251940247), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251793353), 43)

        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251793368), StringTable.Lookup(-1251938569), StringTable.Lookup(-1251794694), StringTable.Lookup(-1251938607), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251793368), 43)

        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251793399), StringTable.Lookup(-1251935515), StringTable.Lookup(-1251644353), StringTable.Lookup(-1251935551), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251793399), 43)

        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251793469), StringTable.Lookup(-1251935589), StringTable.Lookup(-1251793431), StringTable.Lookup(-1251935639), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251793469), 43)

        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251793515), StringTable.Lookup(-1251938747), StringTable.Lookup(-1251794768), StringTable.Lookup(-1251938784), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251793515), 43)

        ' Last core setting and the only one in this group whose third argument is String.Empty
        ' rather than a looked-up string. Its other arguments match the rest of the group.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251645187), StringTable.Lookup(-1251935727), String.Empty, StringTable.Lookup(-1251935754), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251645187), 43)
    End Sub

    ''' <summary>
    ''' Registers seven line-item settings under operation code 23. This is the only group that
    ''' passes True as the seventh argument, and its ParameterType varies from call to call (1, 0,
    ''' 2, 2, 2, 1, 1) instead of being uniform.
    ''' </summary>
    Private Sub RegisterLineItemSettings()
        ' Uses ParameterType 1, as do the last two settings of this group. No other group uses
        ' that type.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251823276), StringTable.Lookup(-1251935802), StringTable.Lookup(-1251924651), StringTable.Lookup(-1251935812), CType(1, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251823276), 23)

        ' Like the last core setting, this passes String.Empty as the third argument. It is the
        ' only line-item setting with ParameterType 0.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251823296), StringTable.Lookup(-1251935879), String.Empty, StringTable.Lookup(-1251935916), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251823296), 23)

        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251663715), StringTable.Lookup(-1251935944), StringTable.Lookup(-1251596220), StringTable.Lookup(-1251935988), CType(2, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251663715), 23)

        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251662443), StringTable.Lookup(-1251936070), StringTable.Lookup(-1251936117), StringTable.Lookup(-1251936132), CType(2, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251662443), 23)

        ' The only call in the file that passes a non-Nothing final argument. That argument is a
        ' three-entry list whose first entry uses the same lookup ID (-1251681029) as the third
        ' argument, so that value is always one of the listed entries. Keep the two IDs in step
        ' when editing either one.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251875658), StringTable.Lookup(-1251936238), StringTable.Lookup(-1251681029), StringTable.Lookup(-1251934210), CType(2, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, New List(Of String) From {StringTable.Lookup(-1251681029), StringTable.Lookup(-1251875695), StringTable.Lookup(-1251830769)})
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251875658), 23)

        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251704777), StringTable.Lookup(-1251934280), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251934322), CType(1, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251704777), 23)

        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251934399), StringTable.Lookup(-1251934417), StringTable.Lookup(-1251701331), StringTable.Lookup(-1251934452), CType(1, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251934399), 23)

        ' After its own seven settings, the Sub hands off to RegisterImportOriginSettings with
        ' ImportOrigin.LineItems. That puts the line-item import-origin settings in the same
        ' registration pass, after everything above.
        RegisterImportOriginSettings(ImportOrigin.LineItems)
    End Sub

    ''' <summary>
    ''' Registers eight billing settings under operation code 25, with both Booleans False. The
    ''' first setting uses ParameterType 2, the last uses ParameterType 4 with a path-based value,
    ''' and the six in between use ParameterType 0.
    ''' </summary>
    Private Sub RegisterBillingSettings()
        ' The third argument's lookup ID (-1251512914) is shared with the first report setting,
        ' which also uses ParameterType 2. Changing that string-table entry therefore affects both
        ' settings.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251778481), StringTable.Lookup(-1251934635), StringTable.Lookup(-1251512914), StringTable.Lookup(-1251934671), CType(2, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251778481), 25)

        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251777004), StringTable.Lookup(-1251934750), StringTable.Lookup(-1251934780), StringTable.Lookup(-1251934770), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251777004), 25)

        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251777318), StringTable.Lookup(-1251934861), StringTable.Lookup(-1251594504), StringTable.Lookup(-1251934868), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251777318), 25)

        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251777352), StringTable.Lookup(-1251934953), StringTable.Lookup(-1251934974), StringTable.Lookup(-1251934988), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251777352), 25)

        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251777383), StringTable.Lookup(-1251935047), StringTable.Lookup(-1251935059), StringTable.Lookup(-1251935081), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251777383), 25)

        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251777423), StringTable.Lookup(-1251935151), StringTable.Lookup(-1251935166), StringTable.Lookup(-1251935180), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251777423), 25)

        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251778268), StringTable.Lookup(-1251937281), StringTable.Lookup(-1251937318), StringTable.Lookup(-1251937349), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251778268), 25)

        ' The third argument is built when this call runs, by concatenating
        ' AppEnvironment.PersonalFolder with a looked-up suffix, so it follows the current user's
        ' folder rather than a fixed path. The & adds no separator, so any separator must come
        ' from the looked-up string. The second argument (-1251924272) is shared with the report
        ' path setting, and ParameterType 4 appears only in these two calls.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251777910), StringTable.Lookup(-1251924272), AppEnvironment.PersonalFolder & StringTable.Lookup(-1251937461), StringTable.Lookup(-1251937515), CType(4, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251777910), 25)
    End Sub

    ''' <summary>
    ''' Registers four report settings under operation code 26. The order mirrors the billing group:
    ''' a ParameterType 2 setting with the shared third string, then a ParameterType 4 path setting,
    ''' then two ParameterType 0 settings.
    ''' </summary>
    Private Sub RegisterReportSettings()
        ' Shares its third-argument lookup with the first billing setting, so both start from the
        ' same looked-up string while keeping separate keys and descriptions.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251775175), StringTable.Lookup(-1251937571), StringTable.Lookup(-1251512914), StringTable.Lookup(-1251937607), CType(2, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251775175), 26)

        ' Same construction as the billing path setting: PersonalFolder concatenated with this
        ' setting's own suffix (-1251937689), evaluated at registration time, with the same shared
        ' second argument.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251776207), StringTable.Lookup(-1251924272), AppEnvironment.PersonalFolder & StringTable.Lookup(-1251937689), StringTable.Lookup(-1251937698), CType(4, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251776207), 26)

        ' The last two report settings are plain ParameterType 0 entries with looked-up third
        ' arguments. Each is followed by its registerOperation with code 26.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251775223), StringTable.Lookup(-1251937773), StringTable.Lookup(-1251937797), StringTable.Lookup(-1251937810), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251775223), 26)

        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251776170), StringTable.Lookup(-1251937902), StringTable.Lookup(-1251937921), StringTable.Lookup(-1251937941), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251776170), 26)
    End Sub

End Module
