Partial Class frm_opening_balance_wizard
    Inherits FinancialCloseWizardFormBase
End Class
