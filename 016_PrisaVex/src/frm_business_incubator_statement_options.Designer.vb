Partial Class frm_business_incubator_statement_options
    Inherits System.Windows.Forms.Form

    Private ReadOnly _dtpFrom As DateTimePicker
    Private ReadOnly _dtpTo As DateTimePicker
    Private ReadOnly _rdA4 As RadioButton
    Private ReadOnly _rdThermal As RadioButton

End Class
