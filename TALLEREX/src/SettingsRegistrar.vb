' Builds the application's settings catalogue by calling Settings.addParameter once per parameter,
' passing string-table keys, a ParameterType, a SettingsSection and, for a few entries, a handler
' or a list of choices. Many parameters are then tied to a numeric group by calling
' Settings.registerOperation with the same key as the parameter's first argument.
' Consolidated_Billing and Consolidated_Billing_Detailed also get server parameters through
' registerServerParamForOperation. RegisterAll is the single entry point. Everything runs as a
' fixed, straight-line sequence of calls with no branching, so the order of registration follows
' the order of the calls in these subs.
Imports AdvantageCommonCode

Partial Module SettingsRegistrar

    ''' <summary>
    ''' Entry point that runs the six top-level registration steps in order. RegisterEventParameters
    ''' itself calls a long chain of further registration routines, so all of that chain finishes
    ''' before RegisterSectionParameters and the later steps run. Calling this twice would repeat
    ''' every addParameter and registerOperation call with the same keys.
    ''' </summary>
    Friend Sub RegisterAll()
        RegisterCoreParameters()
        RegisterEventParameters()
        RegisterSectionParameters()
        RegisterPrimarySettings()
        RegisterSecondarySettings()
        RegisterTertiarySettings()
    End Sub

    ''' <summary>
    ''' Registers the first ten parameters, split between the General and Preference sections, with
    ''' no registerOperation calls. Every call passes String.Empty and Nothing, Nothing in the last
    ''' three positions, apart from the list supplied in the second call.
    ''' </summary>
    Private Sub RegisterCoreParameters()
        ' Unlike its neighbours, this call takes its third argument from
        ' AppEnvironment.CommonDataFolder at run time instead of from the string table, so the
        ' value depends on the environment in which RegisterAll runs.
        Settings.addParameter(StringTable.Lookup(-1251481513), StringTable.Lookup(-1251924272), AppEnvironment.CommonDataFolder, StringTable.Lookup(-1251924286), Settings.ParameterType.StringValue, True, False, Settings.SettingsSection.General, False, String.Empty, Nothing, Nothing)
        ' The third argument here uses the same key as the second entry of the five-item list, so
        ' the passed value is always one of the listed choices.
        Settings.addParameter(StringTable.Lookup(-1251698583), StringTable.Lookup(-1251924347), StringTable.Lookup(-1251924378), StringTable.Lookup(-1251924373), Settings.ParameterType.DropDown, True, False, Settings.SettingsSection.General, False, String.Empty, Nothing, New List(Of String) From {StringTable.Lookup(-1251924401), StringTable.Lookup(-1251924378), StringTable.Lookup(-1251924429), StringTable.Lookup(-1251924447), StringTable.Lookup(-1251924459)})
        Settings.addParameter(StringTable.Lookup(-1251576077), StringTable.Lookup(-1251924456), StringTable.Lookup(-1251924508), StringTable.Lookup(-1251924524), Settings.ParameterType.StringValue, True, False, Settings.SettingsSection.Preference, False, String.Empty, Nothing, Nothing)
        ' This is the first call here with both the sixth and seventh arguments set to True. The
        ' other Preference entries pass True, False.
        Settings.addParameter(StringTable.Lookup(-1251691503), StringTable.Lookup(-1251924594), StringTable.Lookup(-1251924651), StringTable.Lookup(-1251924647), Settings.ParameterType.TrueFalse, True, True, Settings.SettingsSection.Preference, False, String.Empty, Nothing, Nothing)
        Settings.addParameter(StringTable.Lookup(-1251924695), StringTable.Lookup(-1251924727), StringTable.Lookup(-1251924765), StringTable.Lookup(-1251924780), Settings.ParameterType.DropDown, True, False, Settings.SettingsSection.Preference, False, String.Empty, Nothing, Nothing)
        Settings.addParameter(StringTable.Lookup(-1251924842), StringTable.Lookup(-1251924876), StringTable.Lookup(-1251512914), StringTable.Lookup(-1251924926), Settings.ParameterType.DropDown, True, False, Settings.SettingsSection.Preference, False, String.Empty, Nothing, Nothing)
        ' From this call on, the sixth argument in this sub is False. Together with the seventh
        ' argument, this gives the three combinations seen here: False/False, False/True and
        ' False/True.
        Settings.addParameter(StringTable.Lookup(-1251918926), StringTable.Lookup(-1251918955), StringTable.Lookup(-1251701331), StringTable.Lookup(-1251918984), Settings.ParameterType.TrueFalse, False, False, Settings.SettingsSection.General, False, String.Empty, Nothing, Nothing)
        ' The second and fourth arguments reuse the same key, as they also do in the next two
        ' calls. The two DropDown calls also share their third-argument key.
        Settings.addParameter(StringTable.Lookup(-1251919097), StringTable.Lookup(-1251919109), StringTable.Lookup(-1251919176), StringTable.Lookup(-1251919109), Settings.ParameterType.DropDown, False, True, Settings.SettingsSection.General, False, String.Empty, Nothing, Nothing)
        Settings.addParameter(StringTable.Lookup(-1251919197), StringTable.Lookup(-1251919228), StringTable.Lookup(-1251919176), StringTable.Lookup(-1251919228), Settings.ParameterType.DropDown, False, True, Settings.SettingsSection.General, False, String.Empty, Nothing, Nothing)
        Settings.addParameter(StringTable.Lookup(-1251701285), StringTable.Lookup(-1251919270), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251919270), Settings.ParameterType.TrueFalse, False, True, Settings.SettingsSection.General, False, String.Empty, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Registers three Operations-section parameters, each tied to group 3, and then drives the
    ''' remaining registration routines in the order listed below.
    ''' </summary>
    Private Sub RegisterEventParameters()
        ' This is the only Button parameter here that is given a handler. When the handler is
        ' invoked, it ignores sender and args and calls SageAccountsSession.ResetSession.
        Settings.addParameter(StringTable.Lookup(-1251483457), StringTable.Lookup(-1251919370), StringTable.Lookup(-1251919407), StringTable.Lookup(-1251919467), Settings.ParameterType.Button, True, False, Settings.SettingsSection.Operations, False, String.Empty, New EventHandler(Sub(sender As Object, args As EventArgs) SageAccountsSession.ResetSession()), Nothing)
        ' Passing the same key as the addParameter call just above is what links this parameter to
        ' group 3. Any change to one key must be mirrored in the other.
        Settings.registerOperation(StringTable.Lookup(-1251483457), 3)
        Settings.addParameter(StringTable.Lookup(-1251485344), StringTable.Lookup(-1251919514), StringTable.Lookup(-1251919546), StringTable.Lookup(-1251919564), Settings.ParameterType.StringValue, True, False, Settings.SettingsSection.Operations, False, String.Empty, Nothing, Nothing)
        Settings.registerOperation(StringTable.Lookup(-1251485344), 3)
        ' This is one of only two calls here that pass String.Empty as the third argument and True
        ' as the ninth. The other is the matching third entry in RegisterSectionParameters.
        Settings.addParameter(StringTable.Lookup(-1251881288), StringTable.Lookup(-1251919589), String.Empty, StringTable.Lookup(-1251919621), Settings.ParameterType.StringValue, True, False, Settings.SettingsSection.Operations, True, String.Empty, Nothing, Nothing)
        Settings.registerOperation(StringTable.Lookup(-1251881288), 3)

        ' These routines run strictly one after another. Whatever they register is added after the
        ' three parameters above and before anything in RegisterSectionParameters.
        RegisterOperationParameters()
        RegisterConsolidatedBillingParameters()
        RegisterDefaultSettings()
        RegisterSettings()
        RegisterDefaultSettings2()
        RegisterAdditionalSettings()
        RegisterCoreSettings()
        RegisterExtraSettings()
        RegisterLineItemSettings()
        RegisterBillingSettings()
        RegisterReportSettings()
        RegisterCoreParameters2()
        RegisterListParameters()
        RegisterServerParameters()
        RegisterFinalOperation()
        RegisterParameters()
        RegisterCoreSettings2()
        RegisterListSettings()
        RegisterPathSettings()
        RegisterLegacyParameter()
        RegisterServerParams()
        RegisterLegacyOperations()
    End Sub

    ''' <summary>
    ''' Mirrors the three-parameter shape used at the start of RegisterEventParameters, with a
    ''' Button, a StringValue and an empty-valued StringValue, but places them in the Integration
    ''' section. It makes no registerOperation calls. The Button here receives Nothing as its
    ''' handler.
    ''' </summary>
    Private Sub RegisterSectionParameters()
        Settings.addParameter(StringTable.Lookup(-1251539496), StringTable.Lookup(-1251919668), StringTable.Lookup(-1251919700), StringTable.Lookup(-1251919775), Settings.ParameterType.Button, True, False, Settings.SettingsSection.Integration, False, String.Empty, Nothing, Nothing)
        ' Reuses the same third-argument key as the second parameter in RegisterEventParameters.
        Settings.addParameter(StringTable.Lookup(-1251539552), StringTable.Lookup(-1251919821), StringTable.Lookup(-1251919546), StringTable.Lookup(-1251919856), Settings.ParameterType.StringValue, True, False, Settings.SettingsSection.Integration, False, String.Empty, Nothing, Nothing)
        Settings.addParameter(StringTable.Lookup(-1251539582), StringTable.Lookup(-1251917852), String.Empty, StringTable.Lookup(-1251917883), Settings.ParameterType.StringValue, True, False, Settings.SettingsSection.Integration, True, String.Empty, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Registers three TrueFalse parameters in the Operations section and ties each one to group 1
    ''' by repeating its key.
    ''' </summary>
    Private Sub RegisterOperationParameters()
        Settings.addParameter(StringTable.Lookup(-1251773408), StringTable.Lookup(-1251917905), StringTable.Lookup(-1251701331), StringTable.Lookup(-1251917965), Settings.ParameterType.TrueFalse, False, False, Settings.SettingsSection.Operations, False, String.Empty, Nothing, Nothing)
        Settings.registerOperation(StringTable.Lookup(-1251773408), 1)
        Settings.addParameter(StringTable.Lookup(-1251783692), StringTable.Lookup(-1251918039), StringTable.Lookup(-1251701331), StringTable.Lookup(-1251918087), Settings.ParameterType.TrueFalse, False, False, Settings.SettingsSection.Operations, False, String.Empty, Nothing, Nothing)
        Settings.registerOperation(StringTable.Lookup(-1251783692), 1)
        ' The third argument switches to the other key that TrueFalse parameters use throughout
        ' this module, unlike the two calls above.
        Settings.addParameter(StringTable.Lookup(-1251783739), StringTable.Lookup(-1251918189), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251918240), Settings.ParameterType.TrueFalse, False, False, Settings.SettingsSection.Operations, False, String.Empty, Nothing, Nothing)
        Settings.registerOperation(StringTable.Lookup(-1251783739), 1)
    End Sub

    ''' <summary>
    ''' Registers two DropDown parameters tied to groups 73 and 74. It then attaches six server
    ''' parameters to each of the two consolidated billing operation ids. Finally it registers a run
    ''' of parameters, each paired with group 46 immediately after it is added.
    ''' </summary>
    Private Sub RegisterConsolidatedBillingParameters()
        Settings.addParameter(StringTable.Lookup(-1251671909), StringTable.Lookup(-1251918309), StringTable.Lookup(-1251594456), StringTable.Lookup(-1251918367), Settings.ParameterType.DropDown, False, False, Settings.SettingsSection.Operations, False, String.Empty, Nothing, Nothing)
        Settings.registerOperation(StringTable.Lookup(-1251671909), 73)
        Settings.addParameter(StringTable.Lookup(-1251670149), StringTable.Lookup(-1251918464), StringTable.Lookup(-1251594456), StringTable.Lookup(-1251918494), Settings.ParameterType.DropDown, False, False, Settings.SettingsSection.Operations, False, String.Empty, Nothing, Nothing)
        Settings.registerOperation(StringTable.Lookup(-1251670149), 74)

        ' Each registerServerParamForOperation call adds one key under the given operation id with
        ' the flag True. The first six calls go to Consolidated_Billing and the next six to
        ' Consolidated_Billing_Detailed, and no key is repeated between them.
        Settings.registerServerParamForOperation(Licencing.OperationId.Consolidated_Billing, StringTable.Lookup(-1251918591), True)
        Settings.registerServerParamForOperation(Licencing.OperationId.Consolidated_Billing, StringTable.Lookup(-1251918599), True)
        Settings.registerServerParamForOperation(Licencing.OperationId.Consolidated_Billing, StringTable.Lookup(-1251918631), True)
        Settings.registerServerParamForOperation(Licencing.OperationId.Consolidated_Billing, StringTable.Lookup(-1251918670), True)
        Settings.registerServerParamForOperation(Licencing.OperationId.Consolidated_Billing, StringTable.Lookup(-1251918693), True)
        Settings.registerServerParamForOperation(Licencing.OperationId.Consolidated_Billing, StringTable.Lookup(-1251918731), True)
        Settings.registerServerParamForOperation(Licencing.OperationId.Consolidated_Billing_Detailed, StringTable.Lookup(-1251918737), True)
        Settings.registerServerParamForOperation(Licencing.OperationId.Consolidated_Billing_Detailed, StringTable.Lookup(-1251918778), True)
        Settings.registerServerParamForOperation(Licencing.OperationId.Consolidated_Billing_Detailed, StringTable.Lookup(-1251918815), True)
        Settings.registerServerParamForOperation(Licencing.OperationId.Consolidated_Billing_Detailed, StringTable.Lookup(-1251918843), True)
        Settings.registerServerParamForOperation(Licencing.OperationId.Consolidated_Billing_Detailed, StringTable.Lookup(-1251920915), True)
        Settings.registerServerParamForOperation(Licencing.OperationId.Consolidated_Billing_Detailed, StringTable.Lookup(-1251920930), True)

        ' The choice list is built from Settings.ConsolidatedBillingSortOptions, and NONE is
        ' passed both as the third argument and as the first entry. The parameter type is
        ' StringValue rather than DropDown, even though a list is supplied.
        Settings.addParameter(StringTable.Lookup(-1251765010), StringTable.Lookup(-1251920973), Settings.ConsolidatedBillingSortOptions.NONE, StringTable.Lookup(-1251920983), Settings.ParameterType.StringValue, False, False, Settings.SettingsSection.Operations, False, String.Empty, Nothing, New List(Of String) From {Settings.ConsolidatedBillingSortOptions.NONE, Settings.ConsolidatedBillingSortOptions.ASCENDING, Settings.ConsolidatedBillingSortOptions.DESCENDING})
        Settings.registerOperation(StringTable.Lookup(-1251765010), 46)
        ' From here to the end of the sub, most calls use the shorter form that stops after
        ' String.Empty and omits the trailing handler and list arguments passed as Nothing
        ' elsewhere. The two save-target calls below are the exceptions.
        Settings.addParameter(StringTable.Lookup(-1251775804), StringTable.Lookup(-1251921061), StringTable.Lookup(-1251701331), StringTable.Lookup(-1251921104), Settings.ParameterType.TrueFalse, False, False, Settings.SettingsSection.Operations, False, String.Empty)
        Settings.registerOperation(StringTable.Lookup(-1251775804), 46)
        Settings.addParameter(StringTable.Lookup(-1251765122), StringTable.Lookup(-1251921177), StringTable.Lookup(-1251701331), StringTable.Lookup(-1251921216), Settings.ParameterType.TrueFalse, False, False, Settings.SettingsSection.Operations, False, String.Empty)
        Settings.registerOperation(StringTable.Lookup(-1251765122), 46)
        Settings.addParameter(StringTable.Lookup(-1251775523), StringTable.Lookup(-1251921321), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251921352), Settings.ParameterType.TrueFalse, False, False, Settings.SettingsSection.Operations, False, String.Empty)
        Settings.registerOperation(StringTable.Lookup(-1251775523), 46)
        Settings.addParameter(StringTable.Lookup(-1251775615), StringTable.Lookup(-1251921510), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251921580), Settings.ParameterType.TrueFalse, False, False, Settings.SettingsSection.Operations, False, String.Empty)
        Settings.registerOperation(StringTable.Lookup(-1251775615), 46)
        Settings.addParameter(StringTable.Lookup(-1251775558), StringTable.Lookup(-1251921737), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251921762), Settings.ParameterType.TrueFalse, False, False, Settings.SettingsSection.Operations, False, String.Empty)
        Settings.registerOperation(StringTable.Lookup(-1251775558), 46)
        Settings.addParameter(StringTable.Lookup(-1251775652), StringTable.Lookup(-1251919874), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251919922), Settings.ParameterType.TrueFalse, False, False, Settings.SettingsSection.Operations, False, String.Empty)
        Settings.registerOperation(StringTable.Lookup(-1251775652), 46)
        Settings.addParameter(StringTable.Lookup(-1251775684), StringTable.Lookup(-1251920088), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251920130), Settings.ParameterType.TrueFalse, False, False, Settings.SettingsSection.Operations, False, String.Empty)
        Settings.registerOperation(StringTable.Lookup(-1251775684), 46)
        Settings.addParameter(StringTable.Lookup(-1251775726), StringTable.Lookup(-1251920292), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251920339), Settings.ParameterType.TrueFalse, False, False, Settings.SettingsSection.Operations, False, String.Empty)
        Settings.registerOperation(StringTable.Lookup(-1251775726), 46)
        Settings.addParameter(StringTable.Lookup(-1251765075), StringTable.Lookup(-1251920500), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251920557), Settings.ParameterType.TrueFalse, False, False, Settings.SettingsSection.Operations, False, String.Empty)
        Settings.registerOperation(StringTable.Lookup(-1251765075), 46)
        ' This DropDown uses the short form, so no choice list is passed with it. Its third
        ' argument is a key used nowhere else here.
        Settings.addParameter(StringTable.Lookup(-1251764900), StringTable.Lookup(-1251920895), StringTable.Lookup(-1251931176), StringTable.Lookup(-1251931187), Settings.ParameterType.DropDown, False, False, Settings.SettingsSection.Operations, False, String.Empty)
        Settings.registerOperation(StringTable.Lookup(-1251764900), 46)

        ' Both save-target parameters start their lists with DO_NOT_SAVE and pass it as the third
        ' argument. This list then offers the three analysis fields.
        Settings.addParameter(StringTable.Lookup(-1251765231), StringTable.Lookup(-1251931343), Settings.ConsolidatedBillingOptions.DO_NOT_SAVE, StringTable.Lookup(-1251931376), Settings.ParameterType.StringValue, False, False, Settings.SettingsSection.Operations, False, String.Empty, Nothing, New List(Of String) From {Settings.ConsolidatedBillingOptions.DO_NOT_SAVE, Settings.ConsolidatedBillingOptions.SAVE_IN_ANALYSIS_1, Settings.ConsolidatedBillingOptions.SAVE_IN_ANALYSIS_2, Settings.ConsolidatedBillingOptions.SAVE_IN_ANALYSIS_3})
        Settings.registerOperation(StringTable.Lookup(-1251765231), 46)
        ' This list offers the two comment fields and the job reference instead of the analysis
        ' fields. The two parameters therefore draw on separate sets of choices while sharing the
        ' same DO_NOT_SAVE value.
        Settings.addParameter(StringTable.Lookup(-1251775747), StringTable.Lookup(-1251931468), Settings.ConsolidatedBillingOptions.DO_NOT_SAVE, StringTable.Lookup(-1251931515), Settings.ParameterType.StringValue, False, False, Settings.SettingsSection.Operations, False, String.Empty, Nothing, New List(Of String) From {Settings.ConsolidatedBillingOptions.DO_NOT_SAVE, Settings.ConsolidatedBillingOptions.SAVE_IN_COMMENT_1, Settings.ConsolidatedBillingOptions.SAVE_IN_COMMENT_2, Settings.ConsolidatedBillingOptions.SAVE_IN_JOB_REFERENCE})
        Settings.registerOperation(StringTable.Lookup(-1251775747), 46)
        ' This is the only call in this sub that passes True as its seventh argument.
        Settings.addParameter(StringTable.Lookup(-1251765238), StringTable.Lookup(-1251931599), StringTable.Lookup(-1251931647), StringTable.Lookup(-1251931662), Settings.ParameterType.StringValue, False, True, Settings.SettingsSection.Operations, False, String.Empty)
        Settings.registerOperation(StringTable.Lookup(-1251765238), 46)
        Settings.addParameter(StringTable.Lookup(-1251765177), StringTable.Lookup(-1251931718), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251931783), Settings.ParameterType.TrueFalse, False, False, Settings.SettingsSection.Operations, False, String.Empty)
        Settings.registerOperation(StringTable.Lookup(-1251765177), 46)
    End Sub

    ''' <summary>
    ''' Registers a single TrueFalse parameter in the Operations section and ties it to group 108, a
    ''' number no other call here uses.
    ''' </summary>
    Private Sub RegisterLegacyParameter()
        Settings.addParameter(StringTable.Lookup(-1251784066), StringTable.Lookup(-1251932034), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251932074), Settings.ParameterType.TrueFalse, False, False, Settings.SettingsSection.Operations, False, String.Empty)
        Settings.registerOperation(StringTable.Lookup(-1251784066), 108)
    End Sub

End Module
