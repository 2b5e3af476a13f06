Imports AdvantageCommonCode

Partial Friend Module SettingsRegistrar

    ''' <summary>
    ''' Each addParameter call is followed by a registerOperation call with the same key as the
    ''' first argument. A key changed in only one of the two calls leaves a parameter whose
    ''' operation is registered under a different name.
    ''' </summary>
    Private Sub RegisterSettings()
        ' Integration is registered before Standard, and both come before the shared line-item
        ' options below.
        RegisterForOrigin(LineItemFunctions.ImportOrigin.Integration)
        ' Both origin registrations run before any addParameter call in this method, so whatever
        ' RegisterForOrigin adds comes ahead of every line-item option in registration order. The
        ' two calls differ only in the ImportOrigin value passed.
        RegisterForOrigin(LineItemFunctions.ImportOrigin.Standard)

        ' For Options parameters, the default value key is repeated as the first entry of the
        ' allowed-values list, so the default is always one of the choices. Here the default
        ' -1251766280 heads a three-item list. If the default changes, change the list's first
        ' item with it.
        Settings.addParameter(StringTable.Lookup(-1251768129), StringTable.Lookup(-1251933637), StringTable.Lookup(-1251766280), StringTable.Lookup(-1251933680), Settings.ParameterType.Options, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, New List(Of String)({StringTable.Lookup(-1251766280), StringTable.Lookup(-1251766338), StringTable.Lookup(-1251766429)}))
        ' Every option in this method is registered with the same operation number, 44, and under
        ' the LineItem section.
        Settings.registerOperation(StringTable.Lookup(-1251768129), 44)

        ' This Options parameter passes Nothing where the first option passes its allowed-values
        ' list, so its default -1251480500 is not paired with any list here. Three later Options
        ' entries have the same shape.
        Settings.addParameter(StringTable.Lookup(-1251768164), StringTable.Lookup(-1251933716), StringTable.Lookup(-1251480500), StringTable.Lookup(-1251933745), Settings.ParameterType.Options, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, Nothing)
        ' Each registerOperation call comes directly after its own addParameter, so each parameter
        ' is added and then registered before the next parameter is added.
        Settings.registerOperation(StringTable.Lookup(-1251768164), 44)

        Settings.addParameter(StringTable.Lookup(-1251666514), StringTable.Lookup(-1251933798), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251933832), Settings.ParameterType.Checkbox, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, Nothing)
        Settings.registerOperation(StringTable.Lookup(-1251666514), 44)

        ' Three checkboxes in a row share default -1251924651. They differ only in their own key
        ' and in the keys passed second and fourth.
        Settings.addParameter(StringTable.Lookup(-1251922687), StringTable.Lookup(-1251933892), StringTable.Lookup(-1251924651), StringTable.Lookup(-1251933923), Settings.ParameterType.Checkbox, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, Nothing)
        Settings.registerOperation(StringTable.Lookup(-1251922687), 44)

        Settings.addParameter(StringTable.Lookup(-1251922695), StringTable.Lookup(-1251934044), StringTable.Lookup(-1251924651), StringTable.Lookup(-1251934075), Settings.ParameterType.Checkbox, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, Nothing)
        Settings.registerOperation(StringTable.Lookup(-1251922695), 44)

        Settings.addParameter(StringTable.Lookup(-1251922735), StringTable.Lookup(-1251934164), StringTable.Lookup(-1251924651), StringTable.Lookup(-1251932175), Settings.ParameterType.Checkbox, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, Nothing)
        Settings.registerOperation(StringTable.Lookup(-1251922735), 44)

        ' This is a two-choice list whose first item is also the default, -1251767011.
        Settings.addParameter(StringTable.Lookup(-1251766982), StringTable.Lookup(-1251932285), StringTable.Lookup(-1251767011), StringTable.Lookup(-1251932305), Settings.ParameterType.Options, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, New List(Of String)({StringTable.Lookup(-1251767011), StringTable.Lookup(-1251767054)}))
        Settings.registerOperation(StringTable.Lookup(-1251766982), 44)

        ' The four checkboxes starting here take defaults -1251596321, -1251596321, -1251701331
        ' and -1251596321 in that order. None of them passes dependency arrays.
        Settings.addParameter(StringTable.Lookup(-1251767617), StringTable.Lookup(-1251932448), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251932478), Settings.ParameterType.Checkbox, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, Nothing)
        Settings.registerOperation(StringTable.Lookup(-1251767617), 44)

        Settings.addParameter(StringTable.Lookup(-1251766867), StringTable.Lookup(-1251932602), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251932637), Settings.ParameterType.Checkbox, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, Nothing)
        Settings.registerOperation(StringTable.Lookup(-1251766867), 44)

        ' This checkbox's default, -1251701331, is the key that the seven dependent entries
        ' further down pass as their second dependency array.
        Settings.addParameter(StringTable.Lookup(-1251766899), StringTable.Lookup(-1251932702), StringTable.Lookup(-1251701331), StringTable.Lookup(-1251932724), Settings.ParameterType.Checkbox, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, Nothing)
        Settings.registerOperation(StringTable.Lookup(-1251766899), 44)

        Settings.addParameter(StringTable.Lookup(-1251767729), StringTable.Lookup(-1251932812), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251932835), Settings.ParameterType.Checkbox, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, Nothing)
        Settings.registerOperation(StringTable.Lookup(-1251767729), 44)

        ' The key added here, -1251768200, is the single key in the first dependency array of
        ' every one of the seven entries that follow. Renaming it means changing each of those
        ' arrays along with this call and its registerOperation.
        Settings.addParameter(StringTable.Lookup(-1251768200), StringTable.Lookup(-1251932903), StringTable.Lookup(-1251924651), StringTable.Lookup(-1251932944), Settings.ParameterType.Checkbox, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, Nothing)
        Settings.registerOperation(StringTable.Lookup(-1251768200), 44)

        ' From here on, the calls pass two extra String arrays after the allowed-values argument,
        ' each holding one key: first -1251768200, then -1251701331. Seven consecutive parameters
        ' take this pair unchanged.
        Settings.addParameter(StringTable.Lookup(-1251704442), StringTable.Lookup(-1251933056), StringTable.Lookup(-1251766858), StringTable.Lookup(-1251933075), Settings.ParameterType.Options, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, New List(Of String)({StringTable.Lookup(-1251766858), StringTable.Lookup(-1251617225), StringTable.Lookup(-1251617277), StringTable.Lookup(-1251704474)}), New String() {StringTable.Lookup(-1251768200)}, New String() {StringTable.Lookup(-1251701331)})
        Settings.registerOperation(StringTable.Lookup(-1251704442), 44)

        ' This entry has the same default and the same four-item list as the option just above.
        ' Only its own key and the keys passed second and fourth differ, so editing one list
        ' leaves the two out of step unless both are changed.
        Settings.addParameter(StringTable.Lookup(-1251704410), StringTable.Lookup(-1251933172), StringTable.Lookup(-1251766858), StringTable.Lookup(-1251927063), Settings.ParameterType.Options, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, New List(Of String)({StringTable.Lookup(-1251766858), StringTable.Lookup(-1251617225), StringTable.Lookup(-1251617277), StringTable.Lookup(-1251704474)}), New String() {StringTable.Lookup(-1251768200)}, New String() {StringTable.Lookup(-1251701331)})
        Settings.registerOperation(StringTable.Lookup(-1251704410), 44)

        ' This list differs from the previous two only in its first item, -1251768238, which is
        ' also this option's default. The other three choices, -1251617225, -1251617277 and
        ' -1251704474, are the same keys.
        Settings.addParameter(StringTable.Lookup(-1251704353), StringTable.Lookup(-1251927160), StringTable.Lookup(-1251768238), StringTable.Lookup(-1251927227), Settings.ParameterType.Options, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, New List(Of String)({StringTable.Lookup(-1251768238), StringTable.Lookup(-1251617225), StringTable.Lookup(-1251617277), StringTable.Lookup(-1251704474)}), New String() {StringTable.Lookup(-1251768200)}, New String() {StringTable.Lookup(-1251701331)})
        Settings.registerOperation(StringTable.Lookup(-1251704353), 44)

        ' A checkbox can take the same dependency arrays as an options list. The extra arguments
        ' follow the Nothing passed for the allowed-values list.
        Settings.addParameter(StringTable.Lookup(-1251766654), StringTable.Lookup(-1251927314), StringTable.Lookup(-1251534915), StringTable.Lookup(-1251927388), Settings.ParameterType.Checkbox, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, Nothing, New String() {StringTable.Lookup(-1251768200)}, New String() {StringTable.Lookup(-1251701331)})
        Settings.registerOperation(StringTable.Lookup(-1251766654), 44)

        ' This Options entry carries the dependency arrays but passes Nothing for its list, so the
        ' arrays follow two Nothing values in a row. Because the arguments are positional,
        ' dropping either Nothing would shift the arrays into the wrong parameters.
        Settings.addParameter(StringTable.Lookup(-1251766939), StringTable.Lookup(-1251927512), StringTable.Lookup(-1251627528), StringTable.Lookup(-1251927538), Settings.ParameterType.Options, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, Nothing, New String() {StringTable.Lookup(-1251768200)}, New String() {StringTable.Lookup(-1251701331)})
        Settings.registerOperation(StringTable.Lookup(-1251766939), 44)

        ' The default -1251701331 here is the same key that appears in the second dependency
        ' array.
        Settings.addParameter(StringTable.Lookup(-1251766708), StringTable.Lookup(-1251927663), StringTable.Lookup(-1251701331), StringTable.Lookup(-1251927686), Settings.ParameterType.Checkbox, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, Nothing, New String() {StringTable.Lookup(-1251768200)}, New String() {StringTable.Lookup(-1251701331)})
        ' This is one of two checkboxes in the method with default -1251701331. The other is the
        ' checkbox added earlier without dependency arrays, whose key is not named in any
        ' dependency array.
        Settings.registerOperation(StringTable.Lookup(-1251766708), 44)

        ' This is the last of the seven entries that carry the dependency arrays. The calls after
        ' it go back to the shorter argument list that ends at the allowed-values argument.
        Settings.addParameter(StringTable.Lookup(-1251766951), StringTable.Lookup(-1251927816), StringTable.Lookup(-1251596321), StringTable.Lookup(-1251927858), Settings.ParameterType.Checkbox, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, Nothing, New String() {StringTable.Lookup(-1251768200)}, New String() {StringTable.Lookup(-1251701331)})
        Settings.registerOperation(StringTable.Lookup(-1251766951), 44)

        ' This is a two-choice list whose first item is also the default, -1251666545.
        Settings.addParameter(StringTable.Lookup(-1251666444), StringTable.Lookup(-1251928008), StringTable.Lookup(-1251666545), StringTable.Lookup(-1251928054), Settings.ParameterType.Options, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, New List(Of String)({StringTable.Lookup(-1251666545), StringTable.Lookup(-1251666626)}))
        Settings.registerOperation(StringTable.Lookup(-1251666444), 44)

        ' These two checkboxes use default -1251924651, like the earlier run of three. Neither
        ' passes dependency arrays.
        Settings.addParameter(StringTable.Lookup(-1251666462), StringTable.Lookup(-1251926140), StringTable.Lookup(-1251924651), StringTable.Lookup(-1251926167), Settings.ParameterType.Checkbox, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, Nothing)
        Settings.registerOperation(StringTable.Lookup(-1251666462), 44)

        Settings.addParameter(StringTable.Lookup(-1251666483), StringTable.Lookup(-1251926271), StringTable.Lookup(-1251924651), StringTable.Lookup(-1251926316), Settings.ParameterType.Checkbox, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, Nothing)
        ' After this pair come four Options entries that each repeat the same allowed-values list
        ' verbatim instead of sharing one list object.
        Settings.registerOperation(StringTable.Lookup(-1251666483), 44)

        ' These four options share one allowed-values list and one default, -1251626342, which is
        ' also that list's first item. Changing the choices for one of them means editing all four
        ' lists.
        Settings.addParameter(StringTable.Lookup(-1251766739), StringTable.Lookup(-1251926403), StringTable.Lookup(-1251626342), StringTable.Lookup(-1251926480), Settings.ParameterType.Options, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, New List(Of String)({StringTable.Lookup(-1251626342), StringTable.Lookup(-1251617225), StringTable.Lookup(-1251617277), StringTable.Lookup(-1251628090)}))
        Settings.registerOperation(StringTable.Lookup(-1251766739), 44)

        ' This is the second of the four entries. Its list is an exact copy of the one above, so a
        ' new default must replace the first item in every copy to stay one of the choices.
        Settings.addParameter(StringTable.Lookup(-1251766776), StringTable.Lookup(-1251926571), StringTable.Lookup(-1251626342), StringTable.Lookup(-1251926640), Settings.ParameterType.Options, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, New List(Of String)({StringTable.Lookup(-1251626342), StringTable.Lookup(-1251617225), StringTable.Lookup(-1251617277), StringTable.Lookup(-1251628090)}))
        Settings.registerOperation(StringTable.Lookup(-1251766776), 44)

        ' These lists share -1251617225 and -1251617277 with the four-item lists of the dependent
        ' entries. They end with -1251628090 instead of -1251704474 and start with -1251626342
        ' instead of those entries' defaults, so the two groups' lists are not the same.
        Settings.addParameter(StringTable.Lookup(-1251766827), StringTable.Lookup(-1251926723), StringTable.Lookup(-1251626342), StringTable.Lookup(-1251926773), Settings.ParameterType.Options, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, New List(Of String)({StringTable.Lookup(-1251626342), StringTable.Lookup(-1251617225), StringTable.Lookup(-1251617277), StringTable.Lookup(-1251628090)}))
        Settings.registerOperation(StringTable.Lookup(-1251766827), 44)

        ' This is the last of the four entries sharing that list and default. Its own key,
        ' -1251626311, is the only one of the four whose key does not begin with -12517667.
        Settings.addParameter(StringTable.Lookup(-1251626311), StringTable.Lookup(-1251926873), StringTable.Lookup(-1251626342), StringTable.Lookup(-1251926915), Settings.ParameterType.Options, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, New List(Of String)({StringTable.Lookup(-1251626342), StringTable.Lookup(-1251617225), StringTable.Lookup(-1251617277), StringTable.Lookup(-1251628090)}))
        Settings.registerOperation(StringTable.Lookup(-1251626311), 44)

        ' The final two Options entries pass Nothing for the list, like the second option in the
        ' method. Their defaults, -1251929091 and -1251929343, are therefore the only values given
        ' for them here.
        Settings.addParameter(StringTable.Lookup(-1251676259), StringTable.Lookup(-1251927018), StringTable.Lookup(-1251929091), StringTable.Lookup(-1251929132), Settings.ParameterType.Options, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, Nothing)
        Settings.registerOperation(StringTable.Lookup(-1251676259), 44)

        ' This is the last of the 28 parameters added here, all under the LineItem section. Like
        ' every one before it, it is registered with operation 44 by the call that ends the
        ' method.
        Settings.addParameter(StringTable.Lookup(-1251666600), StringTable.Lookup(-1251929284), StringTable.Lookup(-1251929343), StringTable.Lookup(-1251929354), Settings.ParameterType.Options, False, False, Settings.SettingsSection.LineItem, False, String.Empty, Nothing, Nothing)
        Settings.registerOperation(StringTable.Lookup(-1251666600), 44)
    End Sub

End Module
