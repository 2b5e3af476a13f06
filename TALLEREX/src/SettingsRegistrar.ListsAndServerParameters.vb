' Registers settings parameters by passing StringTable lookups to addParameter and then binding
' each parameter's key to an operation number through registerOperation. The four private methods
' each use their own operation number: 47 in RegisterCoreParameters2, 48 in
' RegisterListParameters, 49 in RegisterServerParameters and 50 in RegisterFinalOperation. Each
' key is looked up twice, once for addParameter and once for registerOperation, and both lookups
' use the same numeric argument, so the two calls receive the same name. Every addParameter call
' here passes SettingsSection 2, False as its sixth and ninth arguments, and String.Empty and
' Nothing as its tenth and eleventh. The calls differ mainly in ParameterType, the third string,
' the seventh flag and the final argument.
Imports AdvantageCommonCode.Settings
Imports AdvantageCommonCode.Licencing

Partial Module SettingsRegistrar

    ''' <summary>
    ''' Registers five fixed parameters and then twelve index-suffixed ones from the loop, for
    ''' seventeen names, all bound to operation 47.
    ''' </summary>
    Private Sub RegisterCoreParameters2()
        ' This key is also the base of the loop's second family of names, so that family has seven
        ' members: this bare name plus the name with 1 to 6 appended. Its third string is the same
        ' one the loop passes for every suffixed member.
        addParameter(StringTable.Lookup(-1251781271), _
                     StringTable.Lookup(-1251938013), _
                     StringTable.Lookup(-1251876322), _
                     StringTable.Lookup(-1251938041), _
                     CType(0, ParameterType), _
                     False, _
                     False, _
                     CType(2, SettingsSection), _
                     False, _
                     String.Empty, Nothing, Nothing)
        ' The operation number here is the one every registration in this method uses, so all
        ' seventeen names end up under 47.
        registerOperation(StringTable.Lookup(-1251781271), 47)

        addParameter(StringTable.Lookup(-1251791889), _
                     StringTable.Lookup(-1251938084), _
                     String.Empty, _
                     StringTable.Lookup(-1251938110), _
                     CType(0, ParameterType), _
                     False, _
                     False, _
                     CType(2, SettingsSection), _
                     False, _
                     String.Empty, Nothing, Nothing)
        registerOperation(StringTable.Lookup(-1251791889), 47)

        addParameter(StringTable.Lookup(-1251491844), _
                     StringTable.Lookup(-1251938160), _
                     String.Empty, _
                     StringTable.Lookup(-1251938188), _
                     CType(0, ParameterType), _
                     False, _
                     False, _
                     CType(2, SettingsSection), _
                     False, _
                     String.Empty, Nothing, Nothing)
        registerOperation(StringTable.Lookup(-1251491844), 47)

        ' This and the next entry are ParameterType 1 and share one third-argument string. Among
        ' the ParameterType 0 entries above, only the first passes a non-empty third argument.
        addParameter(StringTable.Lookup(-1251791881), _
                     StringTable.Lookup(-1251938273), _
                     StringTable.Lookup(-1251596321), _
                     StringTable.Lookup(-1251936271), _
                     CType(1, ParameterType), _
                     False, _
                     False, _
                     CType(2, SettingsSection), _
                     False, _
                     String.Empty, Nothing, Nothing)
        registerOperation(StringTable.Lookup(-1251791881), 47)

        addParameter(StringTable.Lookup(-1251794188), _
                     StringTable.Lookup(-1251936353), _
                     StringTable.Lookup(-1251596321), _
                     StringTable.Lookup(-1251936415), _
                     CType(1, ParameterType), _
                     False, _
                     False, _
                     CType(2, SettingsSection), _
                     False, _
                     String.Empty, Nothing, Nothing)
        registerOperation(StringTable.Lookup(-1251794188), 47)

        ' The loop runs from 1 to 6 inclusive, and & turns the Integer into its decimal text. For
        ' index = 3 the key becomes the looked-up base followed by "3". Each pass registers two
        ' parameters, giving twelve in total, and a suffixed name is created only for an index
        ' inside this range.
        For index As Integer = 1 To 6
            ' The fourth argument puts index in twice between three looked-up fragments, so each
            ' pass's text carries its own number.
            addParameter(StringTable.Lookup(-1251781310) & index, _
                         StringTable.Lookup(-1251936522) & index, _
                         String.Empty, _
                         StringTable.Lookup(-1251936557) & index & StringTable.Lookup(-1251936566) & index & StringTable.Lookup(-1251481103), _
                         CType(0, ParameterType), _
                         False, _
                         False, _
                         CType(2, SettingsSection), _
                         False, _
                         String.Empty, Nothing, Nothing)
            ' registerOperation must receive exactly the name that addParameter received. Building
            ' both from the same lookup and the same index keeps them equal on every pass.
            registerOperation(StringTable.Lookup(-1251781310) & index, 47)

            ' Unlike the first family, this family's third argument does not vary with index.
            ' Every suffixed member gets the same string as the bare name registered before the
            ' loop.
            addParameter(StringTable.Lookup(-1251781271) & index, _
                         StringTable.Lookup(-1251936765) & index, _
                         StringTable.Lookup(-1251876322), _
                         StringTable.Lookup(-1251936791) & index & StringTable.Lookup(-1251481103), _
                         CType(0, ParameterType), _
                         False, _
                         False, _
                         CType(2, SettingsSection), _
                         False, _
                         String.Empty, Nothing, Nothing)
            registerOperation(StringTable.Lookup(-1251781271) & index, 47)
        Next
    End Sub

    ''' <summary>
    ''' Registers six parameters under operation 48. The first two are the only calls in this file
    ''' that pass True as the seventh argument.
    ''' </summary>
    Private Sub RegisterListParameters()
        addParameter(StringTable.Lookup(-1251756345), _
                     StringTable.Lookup(-1251936927), _
                     StringTable.Lookup(-1251924651), _
                     StringTable.Lookup(-1251936929), _
                     CType(1, ParameterType), _
                     False, _
                     True, _
                     CType(2, SettingsSection), _
                     False, _
                     String.Empty, Nothing, Nothing)
        registerOperation(StringTable.Lookup(-1251756345), 48)

        addParameter(StringTable.Lookup(-1251756365), _
                     StringTable.Lookup(-1251936993), _
                     String.Empty, _
                     StringTable.Lookup(-1251937014), _
                     CType(0, ParameterType), _
                     False, _
                     True, _
                     CType(2, SettingsSection), _
                     False, _
                     String.Empty, Nothing, Nothing)
        registerOperation(StringTable.Lookup(-1251756365), 48)

        ' This is the only addParameter call in the file whose last argument is not Nothing. It is
        ' a new three-item list: String.Empty first, then two looked-up strings.
        addParameter(StringTable.Lookup(-1251577567), _
                     StringTable.Lookup(-1251937059), _
                     String.Empty, _
                     StringTable.Lookup(-1251937096), _
                     CType(0, ParameterType), _
                     False, _
                     False, _
                     CType(2, SettingsSection), _
                     False, _
                     String.Empty, Nothing, New List(Of String) From {String.Empty, StringTable.Lookup(-1251937219), StringTable.Lookup(-1251937236)})
        registerOperation(StringTable.Lookup(-1251577567), 48)

        addParameter(StringTable.Lookup(-1251577600), _
                     StringTable.Lookup(-1251937249), _
                     String.Empty, _
                     StringTable.Lookup(-1251947546), _
                     CType(0, ParameterType), _
                     False, _
                     False, _
                     CType(2, SettingsSection), _
                     False, _
                     String.Empty, Nothing, Nothing)
        registerOperation(StringTable.Lookup(-1251577600), 48)

        ' Its third-argument string is the same lookup used by the ParameterType 1 entry in
        ' RegisterServerParameters.
        addParameter(StringTable.Lookup(-1251577620), _
                     StringTable.Lookup(-1251947602), _
                     StringTable.Lookup(-1251701331), _
                     StringTable.Lookup(-1251947637), _
                     CType(1, ParameterType), _
                     False, _
                     False, _
                     CType(2, SettingsSection), _
                     False, _
                     String.Empty, Nothing, Nothing)
        registerOperation(StringTable.Lookup(-1251577620), 48)

        ' This is the only ParameterType 2 entry in this method. RegisterFinalOperation also uses
        ' that type.
        addParameter(StringTable.Lookup(-1251577674), _
                     StringTable.Lookup(-1251947727), _
                     StringTable.Lookup(-1251947745), _
                     StringTable.Lookup(-1251947775), _
                     CType(2, ParameterType), _
                     False, _
                     False, _
                     CType(2, SettingsSection), _
                     False, _
                     String.Empty, Nothing, Nothing)
        registerOperation(StringTable.Lookup(-1251577674), 48)
    End Sub

    ''' <summary>
    ''' Registers four ParameterType 5 parameters, one ParameterType 0 and one ParameterType 1, all
    ''' under operation 49. It then makes two registerServerParamForOperation calls. The
    ''' ParameterType 5 entries share third strings crosswise: the first and third use one lookup,
    ''' and the second and fourth use another.
    ''' </summary>
    Private Sub RegisterServerParameters()
        addParameter(StringTable.Lookup(-1251657780), _
                     StringTable.Lookup(-1251947860), _
                     StringTable.Lookup(-1251947935), _
                     StringTable.Lookup(-1251947952), _
                     CType(5, ParameterType), _
                     False, _
                     False, _
                     CType(2, SettingsSection), _
                     False, _
                     String.Empty, Nothing, Nothing)
        registerOperation(StringTable.Lookup(-1251657780), 49)

        ' Its third string matches that of the fourth ParameterType 5 entry below, while the first
        ' and third share a different one.
        addParameter(StringTable.Lookup(-1251657813), _
                     StringTable.Lookup(-1251948064), _
                     StringTable.Lookup(-1251948101), _
                     StringTable.Lookup(-1251948118), _
                     CType(5, ParameterType), _
                     False, _
                     False, _
                     CType(2, SettingsSection), _
                     False, _
                     String.Empty, Nothing, Nothing)
        registerOperation(StringTable.Lookup(-1251657813), 49)

        addParameter(StringTable.Lookup(-1251657868), _
                     StringTable.Lookup(-1251948232), _
                     StringTable.Lookup(-1251947935), _
                     StringTable.Lookup(-1251948303), _
                     CType(5, ParameterType), _
                     False, _
                     False, _
                     CType(2, SettingsSection), _
                     False, _
                     String.Empty, Nothing, Nothing)
        registerOperation(StringTable.Lookup(-1251657868), 49)

        addParameter(StringTable.Lookup(-1251657913), _
                     StringTable.Lookup(-1251948413), _
                     StringTable.Lookup(-1251948101), _
                     StringTable.Lookup(-1251948450), _
                     CType(5, ParameterType), _
                     False, _
                     False, _
                     CType(2, SettingsSection), _
                     False, _
                     String.Empty, Nothing, Nothing)
        registerOperation(StringTable.Lookup(-1251657913), 49)

        ' This is the only ParameterType 0 parameter in this method, placed after the four
        ' ParameterType 5 entries.
        addParameter(StringTable.Lookup(-1251657964), _
                     StringTable.Lookup(-1251946514), _
                     StringTable.Lookup(-1251946578), _
                     StringTable.Lookup(-1251946618), _
                     CType(0, ParameterType), _
                     False, _
                     False, _
                     CType(2, SettingsSection), _
                     False, _
                     String.Empty, Nothing, Nothing)
        registerOperation(StringTable.Lookup(-1251657964), 49)

        addParameter(StringTable.Lookup(-1251825707), _
                     StringTable.Lookup(-1251946696), _
                     StringTable.Lookup(-1251701331), _
                     StringTable.Lookup(-1251946724), _
                     CType(1, ParameterType), _
                     False, _
                     False, _
                     CType(2, SettingsSection), _
                     False, _
                     String.Empty, Nothing, Nothing)
        registerOperation(StringTable.Lookup(-1251825707), 49)

        ' Unlike the registrations above, these two calls name their operation through
        ' OperationId.ProjectCostReport rather than an integer literal. They pass only a looked-up
        ' key and False, and neither key goes through addParameter in this method.
        AdvantageCommonCode.Settings.registerServerParamForOperation(OperationId.ProjectCostReport, StringTable.Lookup(-1251827200), False)
        AdvantageCommonCode.Settings.registerServerParamForOperation(OperationId.ProjectCostReport, StringTable.Lookup(-1251827222), False)
    End Sub

    ''' <summary>
    ''' Registers a single ParameterType 2 parameter and binds it to operation 50, the only use of
    ''' that number in this file.
    ''' </summary>
    Private Sub RegisterFinalOperation()
        addParameter(StringTable.Lookup(-1251514766), _
                     StringTable.Lookup(-1251946815), _
                     StringTable.Lookup(-1251946833), _
                     StringTable.Lookup(-1251946864), _
                     CType(2, ParameterType), _
                     False, _
                     False, _
                     CType(2, SettingsSection), _
                     False, _
                     String.Empty, Nothing, Nothing)
        registerOperation(StringTable.Lookup(-1251514766), 50)
    End Sub

End Module
