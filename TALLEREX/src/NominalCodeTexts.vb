''' <summary>
''' The names and texts of the nominal code edit. The field names are the nominal account's own
''' (NominalFunctions.NominalCode) and the table is the one the nominal accounts are read from. The
''' texts the edit shows are the program's own and are not in the source: each stands as its name.
''' </summary>
Friend NotInheritable Class NominalCodeTexts
    Friend Shared ReadOnly colAcccode As String = "ACCOUNT_REF", colAccName As String = "NAME", INACTIVE_FLAG As String = "INACTIVE_FLAG", type As String = "ACCOUNT_TYPE"
    Friend Shared ReadOnly technical_code As String = StringTable.Lookup(-1251480610)
    Friend Shared ReadOnly date_format As String = "dd/MM/yyyy HH:mm:ss"
    Friend Shared ReadOnly LN_Account_Code As String = NameOf(LN_Account_Code), LN_Account_Name As String = NameOf(LN_Account_Name), LN_Account_Type As String = NameOf(LN_Account_Type),
        LN_Inactive_Flag As String = NameOf(LN_Inactive_Flag), LN_Name As String = NameOf(LN_Name), LN_will_be_made_active As String = NameOf(LN_will_be_made_active),
        LN_will_be_made_inactive As String = NameOf(LN_will_be_made_inactive), acc_code As String = NameOf(acc_code), acc_code_must_be_4 As String = NameOf(acc_code_must_be_4),
        acc_code_selected As String = NameOf(acc_code_selected), acc_name_selected As String = NameOf(acc_name_selected), code_ltr As String = NameOf(code_ltr),
        codes_grid_lbl As String = NameOf(codes_grid_lbl), data_will_be_removed As String = NameOf(data_will_be_removed), data_will_be_updated As String = NameOf(data_will_be_updated),
        dup_code_error As String = NameOf(dup_code_error), dup_code_error0 As String = NameOf(dup_code_error0), error_occurred As String = NameOf(error_occurred),
        exception_safe_exit As String = NameOf(exception_safe_exit), inv_data As String = NameOf(inv_data), not_allowed_inact_edit As String = NameOf(not_allowed_inact_edit),
        only_inact_if_bal_zero As String = NameOf(only_inact_if_bal_zero), reuse_nominal_code As String = NameOf(reuse_nominal_code), to_ As String = NameOf(to_),
        upd_acc_code As String = NameOf(upd_acc_code), updating_sage50_nom_codes As String = NameOf(updating_sage50_nom_codes), upload_finish As String = NameOf(upload_finish),
        upload_finish_msg As String = NameOf(upload_finish_msg), upload_finish_ttl As String = NameOf(upload_finish_ttl)
End Class
