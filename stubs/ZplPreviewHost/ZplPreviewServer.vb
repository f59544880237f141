' Stand-in for the ZPL label preview web service that 009 posts its label commands to (details below).
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Stand-in for the ZPL label preview web service that 009's template screen posts to (its
''' ZplPreviewUrl setting). It answers POST .../{n}dpmm/labels/{w}x{h}/{index}/ with a PNG of the
''' label: a white label of that size where each ^FO field's ^FD text is written at its place
''' (barcode fields as their data between bars of a plain box) and ^GB draws a box. It is a plain
''' drawing of the fields, not a ZPL printer's rendering.
''' </summary>
Public Class ZplPreviewServer
    Implements IDisposable

    Private ReadOnly _listener As New HttpListener()

    ''' <summary>
    ''' prefix, e.g. http://127.0.0.1:8089/ ; requests are served on a background thread.
    ''' </summary>
    Public Sub New(prefix As String)
        _listener.Prefixes.Add(prefix)
        _listener.Start()
        Threading.Tasks.Task.Run(AddressOf Serve)
    End Sub

    Private Sub Serve()
        While _listener.IsListening
            Dim context As HttpListenerContext
            Try
                context = _listener.GetContext()
            Catch ex As HttpListenerException
                Return
            End Try
            Try
                Dim zpl As String
                Using reader As New StreamReader(context.Request.InputStream, Encoding.ASCII)
                    zpl = reader.ReadToEnd()
                End Using
                Dim size = Regex.Match(context.Request.Url.AbsolutePath, "(\d+)dpmm/labels/([\d.]+)x([\d.]+)")
                Dim png = If(size.Success, Render(zpl, CInt(size.Groups(1).Value), CDbl(size.Groups(2).Value), CDbl(size.Groups(3).Value)), Nothing)
                context.Response.StatusCode = If(png Is Nothing, 400, 200)
                context.Response.ContentType = "image/png"
                If png IsNot Nothing Then context.Response.OutputStream.Write(png, 0, png.Length)
            Catch ex As Exception
                context.Response.StatusCode = 500
            Finally
                context.Response.Close()
            End Try
        End While
    End Sub

    ''' <summary>
    ''' Draws the label of widthInches x heightInches at dotsPerMm and returns its PNG bytes.
    ''' </summary>
    Public Shared Function Render(zpl As String, dotsPerMm As Integer, widthInches As Double, heightInches As Double) As Byte()
        Using label As New Bitmap(CInt(widthInches * 25.4 * dotsPerMm), CInt(heightInches * 25.4 * dotsPerMm))
            Using g = Graphics.FromImage(label), font As New Font(FontFamily.GenericSansSerif, 20, GraphicsUnit.Pixel)
                g.Clear(Color.White)
                Dim x = 0, y = 0, isBarcode = False
                For Each zplCommand As String In zpl.Split("^"c).Skip(1)
                    Dim name = If(zplCommand.Length >= 2, zplCommand.Substring(0, 2).ToUpperInvariant(), zplCommand)
                    Dim args = zplCommand.Substring(Math.Min(2, zplCommand.Length)).Trim().Split(","c)
                    Select Case True
                        Case name = "FO"
                            x = Val(args(0)) : y = If(args.Length > 1, CInt(Val(args(1))), 0) : isBarcode = False
                        Case name.StartsWith("B") AndAlso name <> "BY"
                            isBarcode = True
                        Case name = "FD"
                            Dim text = zplCommand.Substring(2)
                            If isBarcode Then
                                g.DrawRectangle(Pens.Black, x, y, Math.Max(40, text.Length * 12), 60)
                                g.DrawString(text, font, Brushes.Black, x + 4, y + 64)
                            Else
                                g.DrawString(text, font, Brushes.Black, x, y)
                            End If
                        Case name = "GB"
                            g.DrawRectangle(New Pen(Color.Black, CSng(Math.Max(1, Val(If(args.Length > 2, args(2), "1"))))), x, y, CInt(Val(args(0))), CInt(Val(If(args.Length > 1, args(1), "0"))))
                    End Select
                Next
            End Using
            Using png As New MemoryStream()
                label.Save(png, ImageFormat.Png)
                Return png.ToArray()
            End Using
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        _listener.Close()
    End Sub
End Class

Public Module Program
    ''' <summary>
    ''' ZplPreviewHost [prefix]: serves until Enter is pressed (default http://127.0.0.1:8089/).
    ''' </summary>
    Public Sub Main(args As String())
        Dim prefix = If(args.Length > 0, args(0), "http://127.0.0.1:8089/")
        Using New ZplPreviewServer(prefix)
            Console.WriteLine("ZPL preview stand-in listening on " & prefix)
            If Console.IsInputRedirected Then Threading.Thread.Sleep(Threading.Timeout.Infinite)
            Console.ReadLine()
        End Using
    End Sub
End Module
