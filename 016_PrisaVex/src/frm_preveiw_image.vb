''' <summary>
''' Shows an item or product picture full size; the caller sets PictureBox1.Image.
''' </summary>
Public Class frm_preveiw_image
End Class
