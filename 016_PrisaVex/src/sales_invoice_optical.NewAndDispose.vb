Imports GreenTechCheckBox
Imports GreenTechConnections
Imports GreenTechDatabaseManager
Imports GreenTechEventViewer
Imports LanriDex
Imports GreenTechTaxManager
Imports GreenTechTreeViewList
Imports MaxBootstrapWinFormsControls
Imports MaxPlusZatcaManagement
Imports MPKCalendar
Imports TreeListView
Imports System.Globalization
Imports GreenTechUtils

Partial Public Class sales_invoice_optical
    Inherits MyFrmStyle
    Dim doc_type As String = "IN"

#Region "Global Variables"

#End Region

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose call, and the container is
            ' Nothing when the designer added no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Base disposal sits in Finally so the form's own handles are still released even if
            ' disposing the component container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Dim Format1 As Globalization.CultureInfo = DateCultureHelper.EnglishGregorianCulture

End Class
