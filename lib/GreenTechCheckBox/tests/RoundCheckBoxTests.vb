' Draws a white, checked tooth with a Sienna fill to a bitmap and checks that the fill shows
' inside its circle, then that unchecking raises CheckedChanged once and removes the fill.
Imports GreenTechCheckBox

''' <summary>The dental chart's tooth: a round box filled with its colour while checked.</summary>
Public Class RoundCheckBoxTests
    Private Shared Function CentreColour(box As RoundCheckBox) As Color
        Using picture As New Bitmap(box.Width, box.Height)
            box.DrawToBitmap(picture, New Rectangle(0, 0, box.Width, box.Height))
            ' For the 39 by 48 tooth this samples pixel (19, 16), inside the circle drawn in (1,
            ' 1, 36, 45).
            Return picture.GetPixel(box.Width \ 2, box.Height \ 3)
        End Using
    End Function

    <Fact>
    Public Sub CheckedToothIsFilledAndClearingItRaisesCheckedChanged()
        Using form As New Form() With {.BackColor = Color.White}
            Dim tooth As New RoundCheckBox() With {
                .Appearance = Appearance.Button, .FlatStyle = FlatStyle.Flat, .BackColor = Color.White,
                .Size = New Size(39, 48), .CheckedBackcolor = Color.Sienna, .Checked = True}
            form.Controls.Add(tooth)
            Dim changes = 0
            ' Subscribed after Checked = True, so only the later uncheck is counted.
            AddHandler tooth.CheckedChanged, Sub() changes += 1

            Assert.Equal(Color.Sienna.ToArgb(), CentreColour(tooth).ToArgb())

            tooth.Checked = False
            Assert.Equal(1, changes)
            Assert.NotEqual(Color.Sienna.ToArgb(), CentreColour(tooth).ToArgb())
        End Using
    End Sub
End Class
