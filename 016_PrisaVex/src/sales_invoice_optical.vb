' Holds form-level state for a designer-generated form: a SQL connection, a transaction, a
' dataset, an integer and string and flag properties, all kept as fields for the form's lifetime.
Imports MaxBootstrapWinFormsControls
Imports System.ComponentModel
Imports System.Net.Mail
Imports System.Globalization
Imports System.Drawing.Text
Imports zxing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class sales_invoice_optical
    Inherits MyFrmStyle

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Dim doc_trn As Integer
    Property Effect_Stock As String
    Property Loaded As Boolean

#Region "move items addresses variables or controls"
    Dim cn_ As Data.SqlClient.SqlConnection
    Property Current_Branch_Code As String
    Dim dst_doc As DataSet
    ''' <summary>
    ''' A SqlTransaction stays bound to the connection that began it, so it pairs with cn_.
    ''' </summary>
    Dim doc_Transactions As Data.SqlClient.SqlTransaction

#End Region

End Class
