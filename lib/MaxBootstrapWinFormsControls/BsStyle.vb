''' <summary>
''' The look the controls share: a muted caption above (or beside) the editor and a light border
''' colour, in the manner of a Bootstrap form.
''' </summary>
Friend Module BsStyle
    Friend ReadOnly CaptionColor As Color = Color.FromArgb(71, 85, 105)
    Friend ReadOnly MutedColor As Color = Color.FromArgb(100, 116, 139)

    ''' <summary>A caption label docked on the given side of its field.</summary>
    Friend Function NewCaption(dock As DockStyle) As Label
        Dim caption As New Label()
        caption.AutoSize = False
        caption.AutoEllipsis = True
        caption.Dock = dock
        caption.ForeColor = CaptionColor
        If dock = DockStyle.Top Then
            caption.Height = 20
            caption.TextAlign = ContentAlignment.BottomLeft
        Else
            caption.Width = 130
            caption.TextAlign = ContentAlignment.MiddleLeft
        End If
        Return caption
    End Function
End Module
