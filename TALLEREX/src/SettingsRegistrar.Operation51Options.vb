' Declares 48 settings parameters through AdvantageCommonCode.Settings and ties each one to
' operation number 51. A single private routine makes the calls in pairs: addParameter declares a
' parameter whose name and three further texts come from StringTable lookups by integer key, then
' registerOperation links that same looked-up name to 51. Every call passes SettingsSection value
' 2, False in the sixth and ninth positions, an empty string and two Nothing values, so only the
' four keys, the ParameterType value and the seventh flag vary. Being Private inside a Partial
' Module, RegisterParameters can be called from any part of SettingsRegistrar but not from outside
' it.
Partial Module SettingsRegistrar

    ''' <summary>
    ''' Runs straight through 48 addParameter/registerOperation pairs with no branching, loop or
    ''' error handling. If any call throws, the exception propagates and every later pair in the
    ''' list stays unregistered. The first 35 pairs pass True as the seventh argument to
    ''' addParameter and the last 13 pass False, so a new parameter belongs in whichever run matches
    ''' that flag. The first argument of each addParameter, the parameter's name, is always looked
    ''' up with the same key that the following registerOperation uses.
    ''' </summary>
    Private Sub RegisterParameters()
        ' Argument positions: name key, then three more looked-up texts, ParameterType, False, the
        ' seventh flag, SettingsSection 2, False, String.Empty, Nothing, Nothing. This first
        ' parameter is the only one in the True run created with ParameterType 2. Its third key is
        ' reused by the fifth parameter below.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251768330), StringTable.Lookup(-1251946900), StringTable.Lookup(-1251512496), StringTable.Lookup(-1251946972), CType(2, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        ' Same key as the addParameter above, so operation 51 is attached to the parameter just
        ' declared. Changing one key without the other would link 51 to a different looked-up
        ' name.
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251768330), 51)
        ' From here to the end of the True run, the ParameterType stays 0. Only the four lookup
        ' keys change from one parameter to the next.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251769490), StringTable.Lookup(-1251947086), StringTable.Lookup(-1251769479), StringTable.Lookup(-1251947138), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251769490), 51)
        ' The third key here, -1251589593, is used again by a parameter in the False run. Both
        ' parameters therefore get the same looked-up text in that position.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251769527), StringTable.Lookup(-1251947273), StringTable.Lookup(-1251589593), StringTable.Lookup(-1251947339), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251769527), 51)
        ' Same shape as the pair above: type 0, seventh argument True, section 2. Only the name
        ' key and the three text keys differ.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251769575), StringTable.Lookup(-1251947456), StringTable.Lookup(-1251769580), StringTable.Lookup(-1251947515), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251769575), 51)
        ' From this parameter to the end of the True run, the fourth argument always uses key
        ' -1251949707, so those 31 parameters share one looked-up text. The third key,
        ' -1251512496, matches the first parameter's third key.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251769616), StringTable.Lookup(-1251949671), StringTable.Lookup(-1251512496), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251769616), 51)
        ' The pair pattern continues unchanged. The registerOperation key must keep matching this
        ' addParameter's first key so that the link and the declaration refer to the same name.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251769624), StringTable.Lookup(-1251949828), StringTable.Lookup(-1251481611), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251769624), 51)
        ' Third keys in this stretch step through nearby values (-1251512488, -1251512512,
        ' -1251512504). Each is only a separate lookup, and nothing in this routine relies on
        ' their order or spacing.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251769664), StringTable.Lookup(-1251949848), StringTable.Lookup(-1251512488), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251769664), 51)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251769672), StringTable.Lookup(-1251949884), StringTable.Lookup(-1251512512), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251769672), 51)
        ' Nothing in the routine checks for repeated name keys. The 48 first keys shown here are
        ' all different, so no parameter is declared twice in one run.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251769712), StringTable.Lookup(-1251949904), StringTable.Lookup(-1251512504), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251769712), 51)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251769720), StringTable.Lookup(-1251949908), StringTable.Lookup(-1251596156), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251769720), 51)
        ' The third key -1251596148 also appears on the type-2 parameter in the False run, so the
        ' two share that looked-up text.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251769760), StringTable.Lookup(-1251949928), StringTable.Lookup(-1251596148), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251769760), 51)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251769768), StringTable.Lookup(-1251949964), StringTable.Lookup(-1251596172), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251769768), 51)
        ' Still type 0 with the seventh argument True. Reordering pairs within this run changes
        ' only the order in which addParameter and registerOperation see them.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251769808), StringTable.Lookup(-1251949984), StringTable.Lookup(-1251596164), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251769808), 51)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251769816), StringTable.Lookup(-1251949988), StringTable.Lookup(-1251596188), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251769816), 51)
        ' Third keys from here onward come mostly from the -12515961xx and -12515962xx range. Each
        ' is an independent lookup with no arithmetic between them.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251769853), StringTable.Lookup(-1251950005), StringTable.Lookup(-1251596177), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251769853), 51)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251769862), StringTable.Lookup(-1251950042), StringTable.Lookup(-1251596220), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251769862), 51)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251769891), StringTable.Lookup(-1251950051), StringTable.Lookup(-1251596227), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251769891), 51)
        ' The pair shape is the same as the rest of the True run. Only the name, second and third
        ' keys vary, and the shared fourth key is kept.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251769932), StringTable.Lookup(-1251950072), StringTable.Lookup(-1251596246), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251769932), 51)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251769937), StringTable.Lookup(-1251950105), StringTable.Lookup(-1251596285), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251769937), 51)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251769978), StringTable.Lookup(-1251950126), StringTable.Lookup(-1251594245), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251769978), 51)
        ' The third keys in this stretch fall in the -12515942xx and -12515943xx range.
        ' Neighbouring pairs do not share any keys here.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251769991), StringTable.Lookup(-1251950135), StringTable.Lookup(-1251594285), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251769991), 51)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251770032), StringTable.Lookup(-1251950172), StringTable.Lookup(-1251594293), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251770032), 51)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251770037), StringTable.Lookup(-1251950189), StringTable.Lookup(-1251594333), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251770037), 51)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251770078), StringTable.Lookup(-1251950194), StringTable.Lookup(-1251594341), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251770078), 51)
        ' The True run continues: ParameterType 0, SettingsSection 2, and the trailing
        ' String.Empty, Nothing, Nothing, as in every call.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251770107), StringTable.Lookup(-1251950235), StringTable.Lookup(-1251594381), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251770107), 51)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251770116), StringTable.Lookup(-1251950256), StringTable.Lookup(-1251594389), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251770116), 51)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251770153), StringTable.Lookup(-1251950257), StringTable.Lookup(-1251594429), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251770153), 51)
        ' The third key returns to the -1251512xxx group that the early parameters used. It is
        ' still a distinct key from those earlier ones.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251770162), StringTable.Lookup(-1251950278), StringTable.Lookup(-1251512528), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251770162), 51)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251770207), StringTable.Lookup(-1251950319), StringTable.Lookup(-1251594456), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251770207), 51)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251770216), StringTable.Lookup(-1251950324), StringTable.Lookup(-1251594496), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251770216), 51)
        ' The pairs keep the same pattern. Each registerOperation reuses the exact key of the
        ' addParameter just before it.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251770253), StringTable.Lookup(-1251950341), StringTable.Lookup(-1251594504), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251770253), 51)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251770262), StringTable.Lookup(-1251950378), StringTable.Lookup(-1251594544), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251770262), 51)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251770291), StringTable.Lookup(-1251950387), StringTable.Lookup(-1251594552), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251770291), 51)
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251770332), StringTable.Lookup(-1251950408), StringTable.Lookup(-1251594585), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251770332), 51)
        ' This is the last parameter with the seventh argument True and the last one using the
        ' shared fourth key -1251949707. It is the 35th parameter in the list.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251770337), StringTable.Lookup(-1251950441), StringTable.Lookup(-1251594606), StringTable.Lookup(-1251949707), CType(0, AdvantageCommonCode.Settings.ParameterType), False, True, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251770337), 51)
        ' From here on, the seventh argument to addParameter is False for all 13 remaining
        ' parameters. The fourth keys no longer repeat the shared value used above, although two
        ' pairs of parameters below share fourth keys with each other.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251591884), StringTable.Lookup(-1251950462), StringTable.Lookup(-1251950495), StringTable.Lookup(-1251950525), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        ' Operation 51 is linked in the same way for the False run as for the True run. The flag
        ' makes no difference to the registerOperation call.
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251591884), 51)
        ' Type 0, seventh argument False, section 2. Each of the four keys here is distinct from
        ' every key used earlier in the routine.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251768880), StringTable.Lookup(-1251948582), StringTable.Lookup(-1251948652), StringTable.Lookup(-1251948641), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251768880), 51)
        ' Same shape as the pair above. Only the name key and the three text keys change.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251768905), StringTable.Lookup(-1251948723), StringTable.Lookup(-1251695199), StringTable.Lookup(-1251948776), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251768905), 51)
        ' This is the only parameter in the False run with ParameterType 2, matching the first
        ' parameter's type. Its third key, -1251596148, is also used by a parameter in the True
        ' run.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251768843), StringTable.Lookup(-1251948853), StringTable.Lookup(-1251596148), StringTable.Lookup(-1251948923), CType(2, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251768843), 51)
        ' Back to ParameterType 0. Its third key, -1251768425, sits close to its name key, but the
        ' two are separate lookups.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251768441), StringTable.Lookup(-1251949035), StringTable.Lookup(-1251768425), StringTable.Lookup(-1251949077), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251768441), 51)
        ' The third key -1251589593 matches a parameter near the start of the True run, so both
        ' show the same looked-up text in that slot.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251768466), StringTable.Lookup(-1251949190), StringTable.Lookup(-1251589593), StringTable.Lookup(-1251949262), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251768466), 51)
        ' The fourth key -1251949440 is used again two pairs below. Those two parameters share
        ' that looked-up text while having different names.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251768547), StringTable.Lookup(-1251949373), StringTable.Lookup(-1251609784), StringTable.Lookup(-1251949440), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251768547), 51)
        ' The fourth key -1251943461 is likewise repeated two pairs below. The routine alternates
        ' between the two shared fourth keys across four consecutive parameters.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251768614), StringTable.Lookup(-1251949544), StringTable.Lookup(-1251609832), StringTable.Lookup(-1251943461), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251768614), 51)
        ' Its fourth key repeats the one from two pairs above, -1251949440, while the name, second
        ' and third keys are its own.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251768697), StringTable.Lookup(-1251943587), StringTable.Lookup(-1251768669), StringTable.Lookup(-1251949440), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251768697), 51)
        ' Its fourth key repeats -1251943461 from two pairs above. This completes the alternating
        ' group of four.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251768753), StringTable.Lookup(-1251943656), StringTable.Lookup(-1251768727), StringTable.Lookup(-1251943461), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251768753), 51)
        ' This is the last type-0 parameter in the routine. The two parameters after it use a
        ' different type.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251768813), StringTable.Lookup(-1251943743), StringTable.Lookup(-1251609890), StringTable.Lookup(-1251943777), CType(0, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251768813), 51)
        ' ParameterType 1 appears only here and in the final pair. Both parameters also share the
        ' third key -1251596321.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251598083), StringTable.Lookup(-1251943898), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251943943), CType(1, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251598083), 51)
        ' This final pair is added last, with the same type 1 and third key as the pair above.
        ' Nothing follows it, so a newly appended pair would become the 49th parameter registered
        ' under operation 51.
        AdvantageCommonCode.Settings.addParameter(StringTable.Lookup(-1251598140), StringTable.Lookup(-1251944091), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251944116), CType(1, AdvantageCommonCode.Settings.ParameterType), False, False, CType(2, AdvantageCommonCode.Settings.SettingsSection), False, String.Empty, Nothing, Nothing)
        AdvantageCommonCode.Settings.registerOperation(StringTable.Lookup(-1251598140), 51)
    End Sub

End Module
