''' <summary>
''' A DataGridView cell that edits its date with a date picker: screens swap it into a row's date
''' column when the row needs a date (a cheque date, an expiry date). A blank value starts the
''' picker on today.
''' </summary>
Public Class CalendarCell
    Inherits DataGridViewTextBoxCell

    Public Sub New()
        ' Format "d" shows the stored Date in the current culture's short date pattern.
        Style.Format = "d"
    End Sub

    ''' <summary>Mono's text box cell would put its own text box editor in place of the date picker.</summary>
    Private Shared ReadOnly OnMono As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing

    Public Overrides Sub InitializeEditingControl(rowIndex As Integer, initialFormattedValue As Object, dataGridViewCellStyle As DataGridViewCellStyle)
        If Not OnMono Then MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        ' The grid creates the editing control from EditType; any other control type is left as it
        ' is.
        Dim picker = TryCast(DataGridView.EditingControl, CalendarEditingControl)
        If picker Is Nothing Then Return
        Dim current = GetValue(rowIndex)
        ' Nothing, DBNull and text that does not parse as a date, such as "", all start the picker
        ' on today.
        If current IsNot Nothing AndAlso Not IsDBNull(current) AndAlso IsDate(current) Then
            picker.Value = CDate(current)
        Else
            picker.Value = Date.Today
        End If
    End Sub

    Public Overrides ReadOnly Property EditType As Type
        Get
            Return GetType(CalendarEditingControl)
        End Get
    End Property

    ''' <summary>
    ''' With a Date value type, the grid parses the picker's short date string back into a Date when
    ''' committing.
    ''' </summary>
    Public Overrides ReadOnly Property ValueType As Type
        Get
            Return GetType(Date)
        End Get
    End Property

    ''' <summary>
    ''' A new row's cell starts as today, the same as a blank value in the picker.
    ''' </summary>
    Public Overrides ReadOnly Property DefaultNewRowValue As Object
        Get
            Return Date.Today
        End Get
    End Property
End Class

''' <summary>The date picker that edits a CalendarCell.</summary>
Friend Class CalendarEditingControl
    Inherits DateTimePicker
    Implements IDataGridViewEditingControl

    ''' <summary>
    ''' The grid sets this through EditingControlDataGridView; OnValueChanged needs it to mark the
    ''' cell dirty.
    ''' </summary>
    Private grid As DataGridView
    Private changed As Boolean
    Private row As Integer

    Public Sub New()
        Format = DateTimePickerFormat.Short
    End Sub

    Public Property EditingControlFormattedValue As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            ' Short date text in the current culture, the same format the cell's "d" style shows.
            Return Value.ToShortDateString()
        End Get
        Set(value As Object)
            ' Non-string values and text that does not parse are ignored, leaving the picker's
            ' date unchanged.
            If TypeOf value Is String AndAlso IsDate(value) Then Me.Value = CDate(value)
        End Set
    End Property

    Public Function GetEditingControlFormattedValue(context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return EditingControlFormattedValue
    End Function

    Public Sub ApplyCellStyleToEditingControl(dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        ' The cell's colours go to the drop-down month calendar, not to the picker's text area.
        Font = dataGridViewCellStyle.Font
        CalendarForeColor = dataGridViewCellStyle.ForeColor
        CalendarMonthBackground = dataGridViewCellStyle.BackColor
    End Sub

    Public Property EditingControlRowIndex As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return row
        End Get
        Set(value As Integer)
            row = value
        End Set
    End Property

    ''' <summary>The picker keeps the keys it uses to move through a date.</summary>
    Public Function EditingControlWantsInputKey(keyData As Keys, dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        ' Masking with KeyCode drops Shift, Ctrl and Alt, so Shift+Left, for example, is also
        ' kept.
        Select Case keyData And Keys.KeyCode
            Case Keys.Left, Keys.Up, Keys.Down, Keys.Right, Keys.Home, Keys.End, Keys.PageDown, Keys.PageUp
                Return True
            Case Else
                ' Any other key goes to the picker only when the grid does not claim it.
                Return Not dataGridViewWantsInputKey
        End Select
    End Function

    ''' <summary>
    ''' Nothing to prepare: the picker shows its whole date, so selectAll has no effect.
    ''' </summary>
    Public Sub PrepareEditingControlForEdit(selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
    End Sub

    Public ReadOnly Property RepositionEditingControlOnValueChange As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            ' The picker's size and place do not depend on its value.
            Return False
        End Get
    End Property

    Public Property EditingControlDataGridView As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return grid
        End Get
        Set(value As DataGridView)
            grid = value
        End Set
    End Property

    Public Property EditingControlValueChanged As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return changed
        End Get
        Set(value As Boolean)
            changed = value
        End Set
    End Property

    Public ReadOnly Property EditingPanelCursor As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            ' The editing panel shows the picker's own cursor.
            Return MyBase.Cursor
        End Get
    End Property

    ''' <summary>Tells the grid that the cell's value changed, so it is committed.</summary>
    Protected Overrides Sub OnValueChanged(e As EventArgs)
        ' Marking the cell dirty makes the grid commit the new date when editing ends. grid is
        ' Nothing until the grid attaches the control.
        changed = True
        If grid IsNot Nothing Then grid.NotifyCurrentCellDirty(True)
        MyBase.OnValueChanged(e)
    End Sub
End Class
