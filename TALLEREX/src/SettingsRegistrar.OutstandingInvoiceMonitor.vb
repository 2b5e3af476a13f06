' Declares the settings for this part of the module through the shared Settings registry, entirely
' by calls made inside one routine. It adds sixty indexed text parameters, then a number parameter
' whose key is registered against a local operation code. The same code is then linked to a fixed
' set of server parameter keys, each flagged True. Finally it adds a text parameter limited to
' three show-invoices formats and registers it under the same operation code. Every name and
' description comes from StringTable.Lookup, so no literal key text appears here.
Imports AdvantageCommonCode

Partial Module SettingsRegistrar


    '' <summary>
    '' Registers all parameters for this module.
    '' </summary>
    Private Sub RegisterDefaultSettings()
        ' The loop runs from 0 to 59 inclusive, which gives sixty parameters. Each key is one
        ' looked-up prefix with the index appended, so the keys run from prefix0 to prefix59. Code
        ' that reads them must use the same suffix range.
        For i = 0 To 59
            ' Every indexed parameter gets the same description and an empty default value, and
            ' takes free Text. These entries differ only in the key suffix; the flags are the same
            ' for all of them.
            Settings.addParameter(StringTable.Lookup(-1251771455) & CStr(i), StringTable.Lookup(-1251930138), String.Empty, StringTable.Lookup(-1251930192), Settings.ParameterType.Text, False, True, Settings.SettingsSection.Custom, False, String.Empty, Nothing, Nothing)
        Next
        ' The key looked up here is used again in the registerOperation call below. If either
        ' lookup id changes, the number parameter and its operation link no longer share a key.
        Settings.addParameter(StringTable.Lookup(-1251622922), StringTable.Lookup(-1251930272), StringTable.Lookup(-1251924651), StringTable.Lookup(-1251930321), Settings.ParameterType.Number, False, False, Settings.SettingsSection.Custom, False, String.Empty, Nothing, Nothing)


        ' This constant is shared by every registerOperation and registerServerParamForOperation
        ' call in this routine. Changing it moves all of those links together.
        Const op As Integer = 34


        Settings.registerOperation(StringTable.Lookup(-1251622922), op)


        ' Thirty-three server parameter keys follow, each linked to op with the same True flag. To
        ' add or remove one, insert or delete a line here.
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251665211), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251930423), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251642061), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251771487), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251771514), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251492513), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251492571), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251492597), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251492632), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251930461), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251930503), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251930587), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251671681), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251930652), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251930682), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251930712), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251930756), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251930792), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251930832), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251930864), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251930900), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251930968), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251931018), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251931044), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251931099), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251931132), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251933190), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251933264), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251933285), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251933313), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251933374), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251933423), True)
        Settings.registerServerParamForOperation(op, StringTable.Lookup(-1251933468), True)


        ' The default is NUMBERS, and the allowed-values list holds exactly NUMBERS, REFS and
        ' BOTH. A default outside that list would not match the values the parameter permits.
        Settings.addParameter(StringTable.Lookup(-1251670629), StringTable.Lookup(-1251933490), Settings.ShowInvoicesFormat.NUMBERS, StringTable.Lookup(-1251933557), Settings.ParameterType.Text, False, False, Settings.SettingsSection.Custom, False, String.Empty, Nothing, New List(Of String) From {Settings.ShowInvoicesFormat.NUMBERS, Settings.ShowInvoicesFormat.REFS, Settings.ShowInvoicesFormat.BOTH})

        ' This registers the format parameter under the same operation code as the number
        ' parameter. It reuses the key from the addParameter call just above.
        Settings.registerOperation(StringTable.Lookup(-1251670629), op)


    End Sub


End Module
