''' <summary>
''' Tracks the round check boxes placed directly on Panel1, letting callers clear them all, collect
''' the checked ones, and hear about each toggle through TeethChanged. Both scans look only at
''' Panel1's direct children, so boxes nested deeper are skipped and other control types are
''' ignored.
''' </summary>
Public Class usr_dental_teeth
    Public Sub ResetAll()
        For Each c As Control In Panel1.Controls
            If TypeOf c Is GreenTechCheckBox.RoundCheckBox Then
                DirectCast(c, GreenTechCheckBox.RoundCheckBox).Checked = False
            End If
        Next
    End Sub

    Public Function GetAllSelectedTeeth() As List(Of GreenTechCheckBox.RoundCheckBox)
        ' The list follows Panel1's control order, not the order of checking, and is empty when
        ' nothing is checked.
        Dim cc As New List(Of GreenTechCheckBox.RoundCheckBox)
        For Each c As Control In Panel1.Controls
            If TypeOf c Is GreenTechCheckBox.RoundCheckBox Then
                If DirectCast(c, GreenTechCheckBox.RoundCheckBox).Checked Then cc.Add(DirectCast(c, GreenTechCheckBox.RoundCheckBox))
            End If
        Next

        Return cc
    End Function

    ''' <summary>
    ''' Raised on both check and uncheck, so handlers must read Checked to tell which way it went.
    ''' </summary>
    Public Event TeethChanged(ByVal c As GreenTechCheckBox.RoundCheckBox)
    Private Sub ul22_CheckedChanged(sender As Object, e As EventArgs) Handles ul28.CheckedChanged, ul27.CheckedChanged, ul26.CheckedChanged, ul25.CheckedChanged, ul24.CheckedChanged, ul23.CheckedChanged, ul22.CheckedChanged, ul21.CheckedChanged, ur11.CheckedChanged, ur17.CheckedChanged, ur16.CheckedChanged, ur15.CheckedChanged, ur14.CheckedChanged, ur13.CheckedChanged, ur18.CheckedChanged, ur12.CheckedChanged, ll38.CheckedChanged, ll37.CheckedChanged, ll36.CheckedChanged, ll35.CheckedChanged, ll34.CheckedChanged, ll33.CheckedChanged, ll32.CheckedChanged, ll31.CheckedChanged, lr48.CheckedChanged, lr47.CheckedChanged, lr46.CheckedChanged, lr45.CheckedChanged, lr44.CheckedChanged, lr43.CheckedChanged, lr42.CheckedChanged, lr41.CheckedChanged
        ' sender is the box that toggled, handed on unchanged as the event argument.
        RaiseEvent TeethChanged(sender)
    End Sub
End Class
