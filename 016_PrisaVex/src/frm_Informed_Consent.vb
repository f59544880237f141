' Designer-side partial of a consent form built on MyFrmStyle. It releases the component container
' on disposal and declares a relation-to-patient text box, an error provider, a tooltip and a
' signature polling timer. It also holds per-control validation state and a signature coordinator
' that works over the form's own repository instance.
Imports System.ComponentModel
Imports MaxBootstrapWinFormsControls
Imports PrisaVex.MedicalSignatures

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm_Informed_Consent
    Inherits MyFrmStyle

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are disposed only on an explicit Dispose; the Finally still runs the base
            ' Dispose if that throws.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txt_relation_to_patient As TextBox
    Friend WithEvents ErrorProvider1 As ErrorProvider
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents signaturePollTimer As Timer

    ''' <summary>
    ''' Four dictionaries keyed by Control, holding each control's validation text, colors and
    ''' accessible description.
    ''' </summary>
    Private ReadOnly validationMessages As New Dictionary(Of Control, String)
    Private ReadOnly validationBackColors As New Dictionary(Of Control, Color)
    Private ReadOnly validationForeColors As New Dictionary(Of Control, Color)
    Private ReadOnly validationAccessibleDescriptions As New Dictionary(Of Control, String)
    Private ReadOnly signatureRepository As New MedicalSignatureRepository()
    ''' <summary>
    ''' Field initializers run in declaration order, so signatureRepository is already created when
    ''' passed here.
    ''' </summary>
    Private ReadOnly signatureCoordinator As New MedicalSignatureCoordinator(signatureRepository)
    Private currentSignatureRequest As MedicalSignatureRequestRecord
    Private signatureOperationRunning As Boolean

    Public Property Doc_Type As String = "CLFIC"

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
