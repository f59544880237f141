' Settings form whose handlers let the user pick a .txt file to read, or a .txt destination to
' write, each through a standard file dialog. Both file handlers wrap their work in a Try block,
' so any I/O exception is shown through Code.MsgBox instead of escaping the click event.
Imports System.Runtime.Serialization.Formatters.Binary

Public Class frm_barcode_settings
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private barcode_printer_name As String
    ''' <summary>
    ''' Built per form instance from the application's startup folder, so the path follows the
    ''' executable's location rather than the current working directory.
    ''' </summary>
    Private kidsbarcode_format As String = Application.StartupPath & "\KidsBarcode.txt"


    Private Sub btn_close_Click(sender As Object, e As EventArgs) Handles btn_close.Click
        Me.Close()
        Return

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            Dim dialog As New OpenFileDialog With {
                .Filter = "TXT files|*.txt"
            }
            If dialog.ShowDialog() = DialogResult.OK Then
                Dim buffer As Byte() = IO.File.ReadAllBytes(dialog.FileName)
                ' A zero-byte file skips the stream setup entirely, so empty selections are
                ' silently ignored.
                If buffer.Length > 0 Then
                    Dim stream As New IO.MemoryStream(buffer, True)
                    stream.Write(buffer, 0, buffer.Length)
                    Dim formatter As New BinaryFormatter()
                    stream.Seek(0, IO.SeekOrigin.Begin)
                End If
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Dim dialog As New SaveFileDialog With {
                .Filter = "txt files|*.txt"
            }
            ' Cancelling the dialog leaves the handler without touching disk.
            If dialog.ShowDialog() = DialogResult.OK Then
                Dim _BinaryFormatter As New BinaryFormatter()
                Dim _MemoryStream As New IO.MemoryStream
                ' Save (write) this the file.
                IO.File.WriteAllBytes(dialog.FileName, _MemoryStream.GetBuffer())
                _MemoryStream.Flush()
                _MemoryStream.Close()
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "Error", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        End Try
    End Sub
End Class
