Partial Public Class PosRights
   Inherits MyFrmStyle

   'Required by the Windows Form Designer

   ''' <summary>
   ''' Keys compare ignoring case, so option names differing only in capitalization map to the same
   ''' checkbox.
   ''' </summary>
   Private ReadOnly _businessIncubatorChecks As New Dictionary(Of String, CheckBox)(StringComparer.OrdinalIgnoreCase)
   Dim dset As DataSet = New DataSet

   Public Sub New()
      InitializeComponent()
   End Sub

   'Form overrides dispose to clean up the component list.
   <System.Diagnostics.DebuggerNonUserCode()> _
   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing AndAlso components IsNot Nothing Then
         components.Dispose()
      End If
      ' Runs whether or not disposing, so the base form always releases its own resources.
      MyBase.Dispose(disposing)
   End Sub

End Class
