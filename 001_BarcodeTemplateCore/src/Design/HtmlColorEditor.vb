Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Design
Imports System.Windows.Forms

Namespace Design
    ''' <summary>
    ''' Property-grid editor for colours kept as HTML strings such as "#000000": opens a colour
    ''' dialog and writes the choice back as #RRGGBB.
    ''' </summary>
    Public Class HtmlColorEditor
        Inherits UITypeEditor

        Public Overrides Function GetEditStyle(context As ITypeDescriptorContext) As UITypeEditorEditStyle
            Return UITypeEditorEditStyle.Modal
        End Function

        Public Overrides Function EditValue(context As ITypeDescriptorContext, provider As IServiceProvider, value As Object) As Object
            Using dialog As New ColorDialog() With {.FullOpen = True, .AnyColor = True}
                Dim text = TryCast(value, String)
                If Not String.IsNullOrWhiteSpace(text) Then
                    Try
                        dialog.Color = ColorTranslator.FromHtml(text)
                    Catch ex As Exception
                        ' An unreadable colour leaves the dialog at its default.
                    End Try
                End If
                If dialog.ShowDialog() <> DialogResult.OK Then Return value
                Return String.Format("#{0:X2}{1:X2}{2:X2}", dialog.Color.R, dialog.Color.G, dialog.Color.B)
            End Using
        End Function

        Public Overrides Function GetPaintValueSupported(context As ITypeDescriptorContext) As Boolean
            Return True
        End Function

        Public Overrides Sub PaintValue(e As PaintValueEventArgs)
            Dim text = TryCast(e.Value, String)
            If String.IsNullOrWhiteSpace(text) Then Return
            Try
                Using brush As New SolidBrush(ColorTranslator.FromHtml(text))
                    e.Graphics.FillRectangle(brush, e.Bounds)
                End Using
            Catch ex As Exception
                ' Nothing is painted for an unreadable colour.
            End Try
        End Sub
    End Class
End Namespace
