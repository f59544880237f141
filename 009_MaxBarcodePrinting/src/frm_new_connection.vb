' Saves and reloads named connection and label-layout settings as subkeys of one registry key
' under HKEY_CURRENT_CONFIG. Saving creates the subkey for the connection name when check_key does
' not find it, then writes each field as a string value. Loading reads the same value names back
' into the matching text boxes. The password passes through MySecurity.Crypt on save and
' MySecurity.DeCrypt on load, so the two calls must stay paired. The parent key must already
' exist, because OpenSubKey returns Nothing for a missing key and the next member call would then
' throw.
Imports Microsoft.Win32
Imports System.Data.SqlClient
Public Class frm_new_connection
  ''' <summary>
  ''' Name of the parent registry key; each saved connection is one subkey of it, named by its
  ''' connection name.
  ''' </summary>
  Dim filename As String = "AIT Barcode Connections"
  ''' <summary>
  ''' Scans the subkey names one by one and compares with =, which is an exact binary comparison by
  ''' default, so a name that differs only in case returns False.
  ''' </summary>
  Public Function check_key(name As String) As Boolean
    For Each item As String In My.Computer.Registry.CurrentConfig.OpenSubKey(filename).GetSubKeyNames
      If item = name Then
        Return True
      End If
    Next
    Return False
  End Function

  ''' <summary>
  ''' Stores every field of the form under the subkey named by txt_connection_name.
  ''' </summary>
  Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
    Dim nam As String = txt_connection_name.Text
    ' An existing subkey is reused, so saving under a name that is already present overwrites its
    ' values instead of creating a duplicate.
    If check_key(nam) = True Then
    Else
      My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).CreateSubKey(nam)
    End If
    ' Each line reopens the key writable; the value names written here must match the names Load
    ' reads back.
    My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).SetValue("name", txt_connection_name.Text)
    My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).SetValue("server", txt_server.Text)
    My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).SetValue("database", txt_database.Text)
    My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).SetValue("user", txt_user.Text)
    ' Only the password is transformed before storage; every other value is stored as typed.
    My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).SetValue("pass", MySecurity.Crypt(txt_pass.Text))
    My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).SetValue("printername", txt_printer_name.Text)
    ' Layout positions are stored as the raw text of the boxes, so "12" is kept as the string "12"
    ' and is not checked as a number.
    My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).SetValue("barcodeleft", txt_barcode_l.Text)
    My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).SetValue("barcodetop", txt_barcode_T.Text)
    My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).SetValue("descr1left", descr1left.Text)
    My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).SetValue("descr1top", descr1top.Text)
    My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).SetValue("descr2left", descr2left.Text)
    My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).SetValue("descr2top", descr2top.Text)
    My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).SetValue("descr3left", descr3left.Text)
    My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).SetValue("descr3top", descr3top.Text)
    My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).SetValue("standtype", txt_standtype.Text)
    My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).SetValue("barcodeh", txt_barcode_h.Text)
  End Sub

  Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
    ' Setting DialogResult closes a form shown with ShowDialog and reports Cancel to the caller.
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
  End Sub

  Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
    Try
    Catch ex As Exception
      MsgBox(ex.Message)
    End Try
  End Sub

  Private Sub frm_new_connection_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    Try
      ' The subkey is chosen by whatever text txt_connection_name holds when the form loads.
      Dim nam As String = txt_connection_name.Text
      ' GetValue returns Nothing for a missing value name, which leaves the box empty.
      txt_connection_name.Text = My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).GetValue("name")
        txt_server.Text = My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).GetValue("server")
        txt_database.Text = My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).GetValue("database")
        txt_user.Text = My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).GetValue("user")
        txt_pass.Text = MySecurity.DeCrypt(CStr(My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).GetValue("pass")))
        txt_printer_name.Text = My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).GetValue("printername")
      txt_barcode_l.Text = My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).GetValue("barcodeleft")
      txt_barcode_T.Text = My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).GetValue("barcodetop")
      descr1left.Text = My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).GetValue("descr1left")
      descr1top.Text = My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).GetValue("descr1top")
      descr2left.Text = My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).GetValue("descr2left")
      descr2top.Text = My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).GetValue("descr2top")
      descr3left.Text = My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).GetValue("descr3left")
      descr3top.Text = My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).GetValue("descr3top")
      txt_standtype.Text = My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).GetValue("standtype")
      txt_barcode_h.Text = My.Computer.Registry.CurrentConfig.OpenSubKey(filename, True).OpenSubKey(nam, True).GetValue("barcodeh")
    Catch ex As Exception
      MsgBox(ex.Message)
    End Try
  End Sub

  Private Sub btn_printer_Click(sender As Object, e As EventArgs) Handles btn_printer.Click

  End Sub
End Class
