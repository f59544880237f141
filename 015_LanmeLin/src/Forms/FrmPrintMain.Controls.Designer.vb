Namespace Forms
Partial Class FrmPrintMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents _txtServer As TextBox
    Friend WithEvents _txtDatabase As TextBox
    Friend WithEvents _txtUser As TextBox
    Friend WithEvents _txtPassword As TextBox
    Friend WithEvents _chkIntegrated As CheckBox
    Friend WithEvents _btnLoadGreenTech As Button
    Friend WithEvents _btnTestConnection As Button

    Friend WithEvents _cmbConnections As ComboBox
    Friend WithEvents _btnChooseConnection As Button
    Friend WithEvents _lblConnectionInfo As Label

    Friend WithEvents _cmbTemplates As ComboBox
    Friend WithEvents _btnSelectTemplate As Button
    Friend WithEvents _btnEditTemplate As Button
    Friend WithEvents _lblTemplateInfo As Label

    Friend WithEvents _txtBarcode As TextBox
    Friend WithEvents _btnFindBarcode As Button
    Friend WithEvents _btnItemLookup As Button

    Friend WithEvents _txtItemCode As TextBox
    Friend WithEvents _txtPriceCode As TextBox
    Friend WithEvents _txtProductName As TextBox
    Friend WithEvents _txtProductNameAr As TextBox
    Friend WithEvents _txtPrice As TextBox
    Friend WithEvents _txtCurrency As TextBox
    Friend WithEvents _lblItemInfo As Label

    Friend WithEvents _txtWeight As TextBox
    Friend WithEvents _txtScalePrefix As TextBox
    Friend WithEvents _chkWeighted As CheckBox
    Friend WithEvents _nudQuantity As NumericUpDown
    Friend WithEvents _dtpProduction As DateTimePicker
    Friend WithEvents _dtpExpiry As DateTimePicker

    Friend WithEvents _cboPrinter As ComboBox
    Friend WithEvents _cboMode As ComboBox
    Friend WithEvents _btnPreview As Button
    Friend WithEvents _btnPrint As Button
    Friend WithEvents _btnPrintFromDocuments As Button
    Friend WithEvents _btnBulkPrintImport As Button
    Friend WithEvents _btnSavePreview As Button
    Friend WithEvents _btnExportCommand As Button

    Friend WithEvents _picPreview As PictureBox
    Friend WithEvents _lblStatus As Label

    Friend WithEvents splitMain As SplitContainer
    Friend WithEvents leftPanel As Panel
    Friend WithEvents leftStackPanel As TableLayoutPanel
    Friend WithEvents templateGroup As GroupBox
    Friend WithEvents templateLayoutPanel As TableLayoutPanel
    Friend WithEvents templateActionsPanel As FlowLayoutPanel
    Friend WithEvents lblTemplate As Label
    Friend WithEvents lblSavedConnection As Label
    Friend WithEvents itemGroup As GroupBox
    Friend WithEvents itemLayoutPanel As TableLayoutPanel
    Friend WithEvents barcodeActionPanel As FlowLayoutPanel
    Friend WithEvents lblCurrency As Label
    Friend WithEvents lblPrice As Label
    Friend WithEvents lblProductNameAr As Label
    Friend WithEvents lblProductName As Label
    Friend WithEvents lblItemCode As Label

End Class
End Namespace
