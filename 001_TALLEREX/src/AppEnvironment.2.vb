Partial Module AppEnvironment

    ''' <summary>Opens and creates the spreadsheets the program imports and exports.</summary>
    Friend ExcelService As New AdvantageCommonCode.ExcelService()

    ''' <summary>
    ''' The steps and button results of the wizard-style workflows (code merges, code lists,
    ''' customer and supplier tools) that run through AppEnvironment.ModuleState.
    ''' </summary>
    Friend Enum MergeStep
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
        NextPressed
        NEXT_STEP
        Forward
        Proceed
        [CONTINUE]
        ButtonPressOK
        ACCEPTED
        BackPressed
        Back
        GoBack
        GO_BACK
        PreviousPressed
        PREVIOUS_STEP
        ButtonPressBack
        Rejected
        CANCELLED
        CANCEL_PROCESS
        cancelButton
        ABORT_PROCESS
        AbortDoNothing
        doNothing
        NoDialog
        EXIT_PROCESS
        Completed
        Complete
        completedOK
        FINISHED
        FinishedStateMachine
        doneButton
        searchbyNameButton
        stStandard
    End Enum

End Module
