''' <summary>
''' Picks one backup time of day. DateTimePicker1.Text is the 24-hour "HH:mm" form that the
''' backup scheduler (MaxBackup.Core.BackupScheduler) matches against the current minute.
''' </summary>
Public Class frm_select_time
    ''' <summary>
    ''' A picker whose Text is always its Value in CustomFormat, also where the runtime's own
    ''' DateTimePicker leaves Text blank (Mono).
    ''' </summary>
    Friend Class TimePicker
        Inherits System.Windows.Forms.DateTimePicker

        Public Overrides Property Text As String
            Get
                Return Value.ToString(CustomFormat)
            End Get
            Set(value As String)
                MyBase.Text = value
            End Set
        End Property
    End Class
End Class
