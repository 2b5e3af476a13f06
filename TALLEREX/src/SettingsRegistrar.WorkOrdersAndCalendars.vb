' Registers application settings with the shared AdvantageCommonCode.Settings registry and ties
' most of them to licensing operations. Each private routine runs a series of addParameter calls.
' Each call gives a key, three more looked-up strings, a ParameterType, several flags and a
' SettingsSection, and most calls are followed by registerOperation on the same key with an
' OperationId. Every key and label comes from StringTable.Lookup by integer id, so a parameter and
' its operation link match only because the identical id is passed to both calls. The routines
' keep no state of their own: everything they add goes into the Settings registry, and none of
' them reads anything back. One routine instead registers server parameters against the
' task-tracker operation, and ShouldSkipSetting answers a per-key question with a constant.
Partial Module SettingsRegistrar
    ''' <summary>
    ''' Registers one shared numeric parameter, then WorkOrders parameters. The first three
    ''' WorkOrders keys are linked to WORKORDER_BASIC and the last five to COMPANY_MAILING_LABELS.
    ''' </summary>
    Private Sub RegisterPrimarySettings()
        ' No registerOperation follows, so this key is not linked to any licensing operation. It
        ' sits in SharedSettings, and RegisterSecondarySettings reuses its second, third and
        ' fourth lookup ids for a MachineCalendar entry under a different key.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251480948), StringTable.Lookup(-1251962179), StringTable.Lookup(-1251924651), StringTable.Lookup(-1251962254), AdvantageCommonCode.Settings.ParameterType.numeric, True, True, AdvantageCommonCode.Settings.SettingsSection.SharedSettings, False, String.Empty, Nothing, Nothing)
        ' The only call in the file that passes an event handler: a lambda that ignores its sender
        ' and arguments and calls ActSessionManager.LogOff. It is also one of two calls that pass
        ' a looked-up string in the tenth position instead of String.Empty; the other is the
        ' Scheduling entry.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251480965), StringTable.Lookup(-1251962280), StringTable.Lookup(-1251962317), StringTable.Lookup(-1251962326), AdvantageCommonCode.Settings.ParameterType.text, True, False, AdvantageCommonCode.Settings.SettingsSection.WorkOrders, False, StringTable.Lookup(-1251962383), New EventHandler(Sub(sender As Object, args As EventArgs) ActSessionManager.LogOff()), Nothing)
        ' Links the key just added to WORKORDER_BASIC. The key argument repeats the lookup id from
        ' the addParameter call, so changing one id without the other would link a different key.
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251480965), AdvantageCommonCode.Licencing.OperationId.WORKORDER_BASIC)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251481007), StringTable.Lookup(-1251962407), StringTable.Lookup(-1251962423), StringTable.Lookup(-1251962459), AdvantageCommonCode.Settings.ParameterType.[boolean], True, False, AdvantageCommonCode.Settings.SettingsSection.WorkOrders, False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251481007), AdvantageCommonCode.Licencing.OperationId.WORKORDER_BASIC)
        ' Same shape as the previous boolean entry except that the ninth argument is True. Its
        ' third lookup id is the same one a BusinessPermit boolean in RegisterTertiarySettings
        ' passes in that position.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251481017), StringTable.Lookup(-1251962507), StringTable.Lookup(-1251962527), StringTable.Lookup(-1251962538), AdvantageCommonCode.Settings.ParameterType.[boolean], True, False, AdvantageCommonCode.Settings.SettingsSection.WorkOrders, True, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251481017), AdvantageCommonCode.Licencing.OperationId.WORKORDER_BASIC)
        ' The third argument is AppEnvironment.PersonalFolder, read when this line runs, instead
        ' of a looked-up string, and the second and fourth arguments use the same lookup id. Like
        ' every entry in this mailing-labels block, both flags after the type are False.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251708118), StringTable.Lookup(-1251962586), AppEnvironment.PersonalFolder, StringTable.Lookup(-1251962586), AdvantageCommonCode.Settings.ParameterType.choice, False, False, AdvantageCommonCode.Settings.SettingsSection.WorkOrders, False, String.Empty, Nothing, Nothing)
        ' From here to the end of the routine, each addParameter is paired with
        ' COMPANY_MAILING_LABELS even though the section stays WorkOrders.
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251708118), AdvantageCommonCode.Licencing.OperationId.COMPANY_MAILING_LABELS)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251708766), StringTable.Lookup(-1251962645), StringTable.Lookup(-1251962732), StringTable.Lookup(-1251962721), AdvantageCommonCode.Settings.ParameterType.[decimal], False, False, AdvantageCommonCode.Settings.SettingsSection.WorkOrders, False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251708766), AdvantageCommonCode.Licencing.OperationId.COMPANY_MAILING_LABELS)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251708420), StringTable.Lookup(-1251962847), StringTable.Lookup(-1251962876), StringTable.Lookup(-1251962871), AdvantageCommonCode.Settings.ParameterType.[boolean], False, False, AdvantageCommonCode.Settings.SettingsSection.WorkOrders, False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251708420), AdvantageCommonCode.Licencing.OperationId.COMPANY_MAILING_LABELS)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251708437), StringTable.Lookup(-1251960870), StringTable.Lookup(-1251960927), StringTable.Lookup(-1251960942), AdvantageCommonCode.Settings.ParameterType.[boolean], False, False, AdvantageCommonCode.Settings.SettingsSection.WorkOrders, False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251708437), AdvantageCommonCode.Licencing.OperationId.COMPANY_MAILING_LABELS)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251707282), StringTable.Lookup(-1251960978), StringTable.Lookup(-1251961016), StringTable.Lookup(-1251961032), AdvantageCommonCode.Settings.ParameterType.[boolean], False, False, AdvantageCommonCode.Settings.SettingsSection.WorkOrders, False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251707282), AdvantageCommonCode.Licencing.OperationId.COMPANY_MAILING_LABELS)
    End Sub
    ''' <summary>
    ''' Registers a numeric MachineCalendar entry with no operation link and one Scheduling choice.
    ''' It then adds MachineCalendar booleans: the Scheduling key and all but the last boolean are
    ''' linked to both MACHINE_CALENDARS and JOB_QUOTES, and the last boolean is linked to
    ''' JOB_QUOTES alone.
    ''' </summary>
    Private Sub RegisterSecondarySettings()
        ' Reuses the second, third and fourth lookup ids of the SharedSettings numeric entry, with
        ' its own key and the MachineCalendar section. No registerOperation follows.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251961099), StringTable.Lookup(-1251962179), StringTable.Lookup(-1251924651), StringTable.Lookup(-1251962254), AdvantageCommonCode.Settings.ParameterType.numeric, True, True, AdvantageCommonCode.Settings.SettingsSection.MachineCalendar, False, String.Empty, Nothing, Nothing)
        ' The only Scheduling entry in the file. Like the WorkOrders text entry, it passes a
        ' looked-up string in the tenth position instead of String.Empty.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251483735), StringTable.Lookup(-1251961136), StringTable.Lookup(-1251961213), StringTable.Lookup(-1251961255), AdvantageCommonCode.Settings.ParameterType.choice, True, False, AdvantageCommonCode.Settings.SettingsSection.Scheduling, False, StringTable.Lookup(-1251961350), Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251483735), AdvantageCommonCode.Licencing.OperationId.MACHINE_CALENDARS)
        ' The same key is passed a second time, now with JOB_QUOTES, so one key is linked to two
        ' operation ids. Each of the next three keys repeats this pair of calls.
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251483735), AdvantageCommonCode.Licencing.OperationId.JOB_QUOTES)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251483791), StringTable.Lookup(-1251919821), StringTable.Lookup(-1251830769), StringTable.Lookup(-1251919856), AdvantageCommonCode.Settings.ParameterType.[boolean], True, False, AdvantageCommonCode.Settings.SettingsSection.MachineCalendar, False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251483791), AdvantageCommonCode.Licencing.OperationId.MACHINE_CALENDARS)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251483791), AdvantageCommonCode.Licencing.OperationId.JOB_QUOTES)
        ' Passes String.Empty as the third string and True as the ninth argument. The fourth
        ' CompanyControls boolean in RegisterTertiarySettings uses the same combination.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251483847), StringTable.Lookup(-1251917852), String.Empty, StringTable.Lookup(-1251917883), AdvantageCommonCode.Settings.ParameterType.[boolean], True, False, AdvantageCommonCode.Settings.SettingsSection.MachineCalendar, True, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251483847), AdvantageCommonCode.Licencing.OperationId.MACHINE_CALENDARS)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251483847), AdvantageCommonCode.Licencing.OperationId.JOB_QUOTES)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251802460), StringTable.Lookup(-1251961393), StringTable.Lookup(-1251961429), StringTable.Lookup(-1251961457), AdvantageCommonCode.Settings.ParameterType.[boolean], True, False, AdvantageCommonCode.Settings.SettingsSection.MachineCalendar, False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251802460), AdvantageCommonCode.Licencing.OperationId.MACHINE_CALENDARS)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251802460), AdvantageCommonCode.Licencing.OperationId.JOB_QUOTES)
        ' The third argument is whatever PayslipBuilder.BuildTemplate() returns at the moment this
        ' routine runs. The two flags after the type are True, True, as on the numeric entries at
        ' the start of this routine and RegisterPrimarySettings.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251653546), StringTable.Lookup(-1251961529), PayslipBuilder.BuildTemplate(), StringTable.Lookup(-1251961540), AdvantageCommonCode.Settings.ParameterType.[boolean], True, True, AdvantageCommonCode.Settings.SettingsSection.MachineCalendar, False, String.Empty, Nothing, Nothing)
        ' Unlike the keys above it, this key is linked only to JOB_QUOTES, not to
        ' MACHINE_CALENDARS.
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251653546), AdvantageCommonCode.Licencing.OperationId.JOB_QUOTES)
    End Sub
    ''' <summary>
    ''' Registers BusinessPermit parameters with no operation links, and CompanyControls parameters
    ''' that are linked to COMPANY_CONTROLS_BUSINESS_PERMITS or COMPANY_CONTROLS_MULTI_LOCATION. The
    ''' last three BusinessPermit booleans point back to the numeric entry just before them through
    ''' extra array arguments.
    ''' </summary>
    Private Sub RegisterTertiarySettings()
        ' This is the only entry in the routine whose two flags after the type are False, True.
        ' Every numeric entry in this routine passes this same lookup id as its third string.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251961589), StringTable.Lookup(-1251961644), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251961678), AdvantageCommonCode.Settings.ParameterType.numeric, False, True, AdvantageCommonCode.Settings.SettingsSection.BusinessPermit, False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251536059), StringTable.Lookup(-1251961755), StringTable.Lookup(-1251961774), StringTable.Lookup(-1251961807), AdvantageCommonCode.Settings.ParameterType.[boolean], True, False, AdvantageCommonCode.Settings.SettingsSection.BusinessPermit, False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251536076), StringTable.Lookup(-1251972099), StringTable.Lookup(-1251594456), StringTable.Lookup(-1251972120), AdvantageCommonCode.Settings.ParameterType.[decimal], True, False, AdvantageCommonCode.Settings.SettingsSection.BusinessPermit, False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251536119), StringTable.Lookup(-1251972204), StringTable.Lookup(-1251665249), StringTable.Lookup(-1251972212), AdvantageCommonCode.Settings.ParameterType.[boolean], True, False, AdvantageCommonCode.Settings.SettingsSection.BusinessPermit, False, String.Empty, Nothing, Nothing)
        ' Ninth argument True, and its third lookup id repeats the one used by the third
        ' WorkOrders boolean in RegisterPrimarySettings.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251536133), StringTable.Lookup(-1251972298), StringTable.Lookup(-1251962527), StringTable.Lookup(-1251972311), AdvantageCommonCode.Settings.ParameterType.[boolean], True, False, AdvantageCommonCode.Settings.SettingsSection.BusinessPermit, True, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251536091), StringTable.Lookup(-1251972371), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251972432), AdvantageCommonCode.Settings.ParameterType.numeric, True, False, AdvantageCommonCode.Settings.SettingsSection.BusinessPermit, False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251570673), StringTable.Lookup(-1251972493), StringTable.Lookup(-1251596188), StringTable.Lookup(-1251972525), AdvantageCommonCode.Settings.ParameterType.[decimal], True, False, AdvantageCommonCode.Settings.SettingsSection.BusinessPermit, False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251572762), StringTable.Lookup(-1251972638), StringTable.Lookup(-1251594585), StringTable.Lookup(-1251972687), AdvantageCommonCode.Settings.ParameterType.[decimal], True, False, AdvantageCommonCode.Settings.SettingsSection.BusinessPermit, False, String.Empty, Nothing, Nothing)
        ' A numeric entry with both flags True, matching the numeric entry that closes this
        ' routine.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251972736), StringTable.Lookup(-1251972737), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251972811), AdvantageCommonCode.Settings.ParameterType.numeric, True, True, AdvantageCommonCode.Settings.SettingsSection.BusinessPermit, False, String.Empty, Nothing, Nothing)
        ' The CompanyControls entries start here. The five booleans that follow this one in
        ' sequence are each paired with COMPANY_CONTROLS_BUSINESS_PERMITS.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251507932), StringTable.Lookup(-1251972872), StringTable.Lookup(-1251972906), StringTable.Lookup(-1251972927), AdvantageCommonCode.Settings.ParameterType.[boolean], True, False, AdvantageCommonCode.Settings.SettingsSection.CompanyControls, False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251507932), AdvantageCommonCode.Licencing.OperationId.COMPANY_CONTROLS_BUSINESS_PERMITS)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251507940), StringTable.Lookup(-1251972978), StringTable.Lookup(-1251645526), StringTable.Lookup(-1251973011), AdvantageCommonCode.Settings.ParameterType.[boolean], True, False, AdvantageCommonCode.Settings.SettingsSection.CompanyControls, False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251507940), AdvantageCommonCode.Licencing.OperationId.COMPANY_CONTROLS_BUSINESS_PERMITS)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251507958), StringTable.Lookup(-1251973069), StringTable.Lookup(-1251973090), StringTable.Lookup(-1251973119), AdvantageCommonCode.Settings.ParameterType.[boolean], True, False, AdvantageCommonCode.Settings.SettingsSection.CompanyControls, False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251507958), AdvantageCommonCode.Licencing.OperationId.COMPANY_CONTROLS_BUSINESS_PERMITS)
        ' Uses the same String.Empty third string and True ninth argument as the third
        ' MachineCalendar boolean.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251507988), StringTable.Lookup(-1251971124), String.Empty, StringTable.Lookup(-1251971157), AdvantageCommonCode.Settings.ParameterType.[boolean], True, False, AdvantageCommonCode.Settings.SettingsSection.CompanyControls, True, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251507988), AdvantageCommonCode.Licencing.OperationId.COMPANY_CONTROLS_BUSINESS_PERMITS)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251508090), StringTable.Lookup(-1251971241), StringTable.Lookup(-1251971249), StringTable.Lookup(-1251971279), AdvantageCommonCode.Settings.ParameterType.[boolean], True, False, AdvantageCommonCode.Settings.SettingsSection.CompanyControls, False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251508090), AdvantageCommonCode.Licencing.OperationId.COMPANY_CONTROLS_BUSINESS_PERMITS)
        ' This numeric entry and the next one are the only keys linked to
        ' COMPANY_CONTROLS_MULTI_LOCATION.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251760590), StringTable.Lookup(-1251971315), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251971378), AdvantageCommonCode.Settings.ParameterType.numeric, True, False, AdvantageCommonCode.Settings.SettingsSection.CompanyControls, False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251760590), AdvantageCommonCode.Licencing.OperationId.COMPANY_CONTROLS_MULTI_LOCATION)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251748069), StringTable.Lookup(-1251971473), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251971545), AdvantageCommonCode.Settings.ParameterType.numeric, True, False, AdvantageCommonCode.Settings.SettingsSection.CompanyControls, False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251748069), AdvantageCommonCode.Licencing.OperationId.COMPANY_CONTROLS_MULTI_LOCATION)
        ' Its key reappears inside the first string array passed by each of the next three calls,
        ' so those entries refer to this one by key. It is registered immediately before them.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251971646), StringTable.Lookup(-1251971662), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251971704), AdvantageCommonCode.Settings.ParameterType.numeric, True, False, AdvantageCommonCode.Settings.SettingsSection.BusinessPermit, False, String.Empty, Nothing, Nothing)
        ' Adds two trailing arguments not seen elsewhere: a one-element array holding the
        ' preceding entry's key and a one-element array holding another looked-up string. The next
        ' two calls pass equal arrays, but each call builds its own new array instances.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251971840), StringTable.Lookup(-1251971841), String.Empty, StringTable.Lookup(-1251971887), AdvantageCommonCode.Settings.ParameterType.[boolean], True, False, AdvantageCommonCode.Settings.SettingsSection.BusinessPermit, False, String.Empty, Nothing, Nothing, New String() {StringTable.Lookup(-1251971646)}, New String() {StringTable.Lookup(-1251701331)})
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251971949), StringTable.Lookup(-1251971954), String.Empty, StringTable.Lookup(-1251972000), AdvantageCommonCode.Settings.ParameterType.[boolean], True, False, AdvantageCommonCode.Settings.SettingsSection.BusinessPermit, False, String.Empty, Nothing, Nothing, New String() {StringTable.Lookup(-1251971646)}, New String() {StringTable.Lookup(-1251701331)})
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251972062), StringTable.Lookup(-1251972065), String.Empty, StringTable.Lookup(-1251974153), AdvantageCommonCode.Settings.ParameterType.[boolean], True, False, AdvantageCommonCode.Settings.SettingsSection.BusinessPermit, False, String.Empty, Nothing, Nothing, New String() {StringTable.Lookup(-1251971646)}, New String() {StringTable.Lookup(-1251701331)})
        ' Returns to the plain argument list, with no trailing arrays and no operation link, and
        ' closes the routine.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251480247), StringTable.Lookup(-1251974242), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251974304), AdvantageCommonCode.Settings.ParameterType.numeric, True, True, AdvantageCommonCode.Settings.SettingsSection.BusinessPermit, False, String.Empty, Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Returns False for every settingKey and never reads the argument, so any check built on it
    ''' treats no key as skipped.
    ''' </summary>
    Friend Function ShouldSkipSetting(settingKey As String) As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Registers twelve server parameters, each under COMPANY_TASK_TRACKER with True as the last
    ''' argument. No addParameter calls are made for these keys here, so they get no type or section
    ''' from this routine.
    ''' </summary>
    Private Sub RegisterServerParams()

        ' The argument order differs from registerOperation: the OperationId comes first and the
        ' looked-up key second.
        AdvantageCommonCode.Settings.registerServerParamForOperation(AdvantageCommonCode.Licencing.OperationId.COMPANY_TASK_TRACKER, StringTable.Lookup(-1251974368), True)
        AdvantageCommonCode.Settings.registerServerParamForOperation(AdvantageCommonCode.Licencing.OperationId.COMPANY_TASK_TRACKER, StringTable.Lookup(-1251974396), True)
        AdvantageCommonCode.Settings.registerServerParamForOperation(AdvantageCommonCode.Licencing.OperationId.COMPANY_TASK_TRACKER, StringTable.Lookup(-1251974408), True)
        AdvantageCommonCode.Settings.registerServerParamForOperation(AdvantageCommonCode.Licencing.OperationId.COMPANY_TASK_TRACKER, StringTable.Lookup(-1251974436), True)
        AdvantageCommonCode.Settings.registerServerParamForOperation(AdvantageCommonCode.Licencing.OperationId.COMPANY_TASK_TRACKER, StringTable.Lookup(-1251974480), True)
        AdvantageCommonCode.Settings.registerServerParamForOperation(AdvantageCommonCode.Licencing.OperationId.COMPANY_TASK_TRACKER, StringTable.Lookup(-1251974508), True)
        AdvantageCommonCode.Settings.registerServerParamForOperation(AdvantageCommonCode.Licencing.OperationId.COMPANY_TASK_TRACKER, StringTable.Lookup(-1251974557), True)
        AdvantageCommonCode.Settings.registerServerParamForOperation(AdvantageCommonCode.Licencing.OperationId.COMPANY_TASK_TRACKER, StringTable.Lookup(-1251974618), True)
        AdvantageCommonCode.Settings.registerServerParamForOperation(AdvantageCommonCode.Licencing.OperationId.COMPANY_TASK_TRACKER, StringTable.Lookup(-1251974671), True)
        AdvantageCommonCode.Settings.registerServerParamForOperation(AdvantageCommonCode.Licencing.OperationId.COMPANY_TASK_TRACKER, StringTable.Lookup(-1251974712), True)
        AdvantageCommonCode.Settings.registerServerParamForOperation(AdvantageCommonCode.Licencing.OperationId.COMPANY_TASK_TRACKER, StringTable.Lookup(-1251974758), True)
        AdvantageCommonCode.Settings.registerServerParamForOperation(AdvantageCommonCode.Licencing.OperationId.COMPANY_TASK_TRACKER, StringTable.Lookup(-1251974820), True)
    End Sub
    ''' <summary>
    ''' Registers one boolean parameter in the Other section and links it to two broadcast-popup
    ''' operation ids.
    ''' </summary>
    Private Sub RegisterLegacyOperations()
        ' Both flags after the type are False, as in the mailing-labels block of
        ' RegisterPrimarySettings.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251568773), StringTable.Lookup(-1251974863), StringTable.Lookup(-1251974892), StringTable.Lookup(-1251974932), AdvantageCommonCode.Settings.ParameterType.[boolean], False, False, AdvantageCommonCode.Settings.SettingsSection.Other, False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251568773), AdvantageCommonCode.Licencing.OperationId.COMPANY_BROADCAST_POPUP)
        ' A second link for the same key, this time to COMPANY_BROADCAST_POPUP_COMPANY_TYPE,
        ' following the same two-operation pattern as the MachineCalendar keys.
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251568773), AdvantageCommonCode.Licencing.OperationId.COMPANY_BROADCAST_POPUP_COMPANY_TYPE)
    End Sub
End Module
