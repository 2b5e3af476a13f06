Imports AdvantageCommonCode.Licencing

Module LicenceModule

    ''' <summary>
    ''' Pairs the licensing operation with the main form. The form field is Shared, so each new
    ''' context replaces the form seen by every instance.
    ''' </summary>
    Friend NotInheritable Class MainFormContext

        ''' <summary>The licensing operation for the main form.</summary>
        Private mOperation As Operation = Nothing

        ''' <summary>The main form of the application.</summary>
        Private Shared mMainForm As TALLEREX.FrmMain = Nothing

        Friend Sub New(ByVal licenceOperation As Operation, ByRef mainForm As TALLEREX.FrmMain)
            mOperation = licenceOperation
            mMainForm = mainForm
        End Sub

    End Class

End Module
