Partial Module AppEnvironment

    ''' <summary>Opens and creates the spreadsheets the program imports and exports.</summary>
    Friend ExcelService As New AdvantageCommonCode.ExcelService()

    ''' <summary>
    ''' The steps and button results of the wizard-style workflows (code merges, code lists,
    ''' customer and supplier tools) that run through AppEnvironment.ModuleState.
    ''' </summary>
    Friend Enum MergeStep
        ' The steps each workflow's loop moves through.
        NotDefined
        Start
        SelectCodes
        SELECT_CODES
        SelectCustomers
        SelectFields
        EditCodes
        EDIT_NOM_CODES
        enterCodes
        importCodes
        CodeList
        Confirm
        ConfirmChanges
        ConfirmDialog
        ConfirmMerge
        CONFIRM_MERGE
        CONFIRMATION
        CHECKING_RECORDS
        SYNCHRONISING_RECORDS
        ABORT_PROCESS
        AbortDoNothing
        doNothing
        NoDialog
        EXIT_PROCESS
        Completed
        Complete
        FINISHED
        FinishedStateMachine
        stStandard
        ' What a wizard dialog's buttons report: go on, go back, or cancel. Each workflow names
        ' them in its own words, so every name of one button is the same value.
        NextPressed
        NEXT_STEP = NextPressed
        Forward = NextPressed
        Proceed = NextPressed
        [CONTINUE] = NextPressed
        ButtonPressOK = NextPressed
        ACCEPTED = NextPressed
        completedOK = NextPressed
        doneButton = NextPressed
        BackPressed
        Back = BackPressed
        GoBack = BackPressed
        GO_BACK = BackPressed
        PreviousPressed = BackPressed
        PREVIOUS_STEP = BackPressed
        ButtonPressBack = BackPressed
        Rejected = BackPressed
        CANCEL_PROCESS = BackPressed
        searchbyNameButton = BackPressed
        CANCELLED
        cancelButton = CANCELLED
    End Enum

End Module
