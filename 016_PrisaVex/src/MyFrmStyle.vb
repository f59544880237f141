' A base form with two roles, shared styling helpers and per-form load behaviour. The Shared
' helpers style or lay out a control passed to them, and each one ignores a Nothing argument. When
' an instance loads outside the designer and mycon.selectedConnectionDetails is set, the Tag is
' used to translate the title, and Code.Set_Translation then handles the controls. IsInDesignMode
' keeps designer hosts from running that connection and translation logic. Exceptions in the load,
' keyboard and close paths are reported through Code.MsgBox and are not rethrown.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports LanriDex

<Serializable()>
Partial Public Class MyFrmStyle

	Public Sub New()
		AutoKeyboardEnabled = False
		InitializeComponent()
	End Sub

	''' <summary>
	''' The constructor sets this to False, and ToggleAutoKeyboard is the shown setter.
	''' </summary>
	Public Property AutoKeyboardEnabled As Boolean

	''' <summary>
	''' An empty overridable hook, so the base class does nothing when it is called.
	''' </summary>
	Public Overridable Sub ApplyDesignerResponsiveLayout()
	End Sub

	''' <summary>
	''' Clears any existing styles first, so calling this again does not add more columns. Eleven
	''' columns at 8.333333 give 91.666663, and the last one at 8.333337 brings the total to exactly
	''' 100.
	''' </summary>
	Public Shared Sub AddTwelveColumnStyles(ByVal layout As TableLayoutPanel)
		If layout Is Nothing Then
			Exit Sub
		End If

		layout.ColumnStyles.Clear()
		For i As Integer = 1 To 11
			layout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333333F))
		Next
		layout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 8.333337F))
	End Sub

	''' <summary>
	''' Span is a column count. With the twelve columns above, a span of 6 covers about half the
	''' width.
	''' </summary>
	Public Shared Sub SetSpan(ByVal layout As TableLayoutPanel, ByVal control As Control, ByVal span As Integer)
		If layout Is Nothing OrElse control Is Nothing Then
			Exit Sub
		End If

		layout.SetColumnSpan(control, span)
	End Sub

	''' <summary>
	''' The bold flag only switches between Bold and Regular. A new Tahoma Font is created each time
	''' at the given size, which defaults to 8.75 points.
	''' </summary>
	Public Shared Sub ConfigureHeaderLabel(ByVal lbl As Label, ByVal text As String, Optional ByVal size As Single = 8.75F, Optional ByVal bold As Boolean = True)
		If lbl Is Nothing Then
			Exit Sub
		End If

		lbl.Text = text
		lbl.Dock = DockStyle.Fill
		lbl.Font = New Font("Tahoma", size, CType(If(bold, FontStyle.Bold, FontStyle.Regular), FontStyle))
		lbl.ForeColor = Color.FromArgb(75, 85, 99)
		lbl.Margin = New Padding(4, 3, 4, 3)
		lbl.TextAlign = ContentAlignment.MiddleLeft
		lbl.AutoEllipsis = True
	End Sub

	Public Shared Sub ConfigureStatusLabel(ByVal lbl As Label)
		If lbl Is Nothing Then
			Exit Sub
		End If

		lbl.Dock = DockStyle.Fill
		lbl.Margin = New Padding(6, 8, 0, 8)
		lbl.Font = New Font("Tahoma", 9.0F, FontStyle.Bold)
		lbl.TextAlign = ContentAlignment.MiddleCenter
		lbl.BorderStyle = BorderStyle.FixedSingle
	End Sub

	''' <summary>
	''' The common settings apply to any control. Only a TextBox gets the flat border, and
	''' readOnlyStyle changes just its grey back colour, not its ReadOnly property.
	''' </summary>
	Public Shared Sub ConfigureInput(ByVal control As Control, Optional ByVal readOnlyStyle As Boolean = False)
		If control Is Nothing Then
			Exit Sub
		End If

		control.Dock = DockStyle.Fill
		control.Font = New Font("Tahoma", 9.0F)
		control.Margin = New Padding(4, 3, 4, 3)
		' A width of 0 sets no width limit, so only the 28 px minimum height applies.
		control.MinimumSize = New Size(0, 28)

		If TypeOf control Is TextBox Then
			Dim txt = DirectCast(control, TextBox)
			txt.BorderStyle = BorderStyle.FixedSingle
			If readOnlyStyle Then
				txt.BackColor = Color.FromArgb(243, 244, 246)
			End If
		End If
	End Sub

	Public Shared Sub ConfigureSmallButton(ByVal btn As Button, ByVal text As String)
		If btn Is Nothing Then
			Exit Sub
		End If

		btn.Text = text
		btn.Dock = DockStyle.Fill
		btn.FlatStyle = FlatStyle.Flat
		btn.FlatAppearance.BorderColor = Color.FromArgb(148, 163, 184)
		btn.BackColor = Color.FromArgb(241, 245, 249)
		btn.ForeColor = Color.FromArgb(31, 41, 55)
		btn.Font = New Font("Tahoma", 9.0F, FontStyle.Bold)
		btn.Margin = New Padding(4, 3, 4, 3)
		btn.MinimumSize = New Size(38, 28)
	End Sub

	''' <summary>
	''' If no connection is selected, this returns without touching anything. Otherwise it builds a
	''' fixed 34 px header bar over a fill row for the document control. The bar holds a stretching
	''' title and a 230 px total column on the right. Styles are appended rather than cleared, so
	''' the panels are expected to have none yet.
	''' </summary>
	Public Shared Sub ConfigureTransactionPanel(ByVal panel As TableLayoutPanel,
												   ByVal bar As TableLayoutPanel,
												   ByVal titleLabel As Label,
												   ByVal totalLabel As Label,
												   ByVal documentControl As UsrDocumentTransactions,
												   ByVal titleText As String)
		If IsNothing(mycon.selectedConnectionDetails) Then
			Exit Sub
		End If
		If panel Is Nothing OrElse bar Is Nothing OrElse titleLabel Is Nothing OrElse totalLabel Is Nothing OrElse documentControl Is Nothing Then
			Exit Sub
		End If

		panel.BackColor = Color.White
		panel.ColumnCount = 1
		panel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
		panel.Controls.Add(bar, 0, 0)
		panel.Controls.Add(documentControl, 0, 1)
		panel.Dock = DockStyle.Fill
		panel.Padding = New Padding(8)
		panel.RowCount = 2
		panel.RowStyles.Add(New RowStyle(SizeType.Absolute, 34.0F))
		panel.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))

		bar.ColumnCount = 2
		bar.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F))
		bar.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 230.0F))
		bar.Controls.Add(titleLabel, 0, 0)
		bar.Controls.Add(totalLabel, 1, 0)
		bar.Dock = DockStyle.Fill
		bar.RowCount = 1
		bar.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F))

		titleLabel.Text = titleText
		titleLabel.Dock = DockStyle.Fill
		titleLabel.Font = New Font("Tahoma", 10.0F, FontStyle.Bold)
		titleLabel.ForeColor = Color.FromArgb(31, 41, 55)
		titleLabel.TextAlign = ContentAlignment.MiddleLeft

		totalLabel.Dock = DockStyle.Fill
		totalLabel.Font = New Font("Tahoma", 9.0F, FontStyle.Bold)
		totalLabel.ForeColor = Color.FromArgb(55, 65, 81)
		totalLabel.TextAlign = ContentAlignment.MiddleRight

		documentControl.Dock = DockStyle.Fill
		documentControl.Margin = New Padding(0)
		documentControl.UseAlternatingRowStyle = True
		documentControl.UseReadOnlyColumnBackColor = True

		' Each inner member is checked for Nothing first, so a member that is not set is skipped
		' and the rest are still styled.
		If Not documentControl.btnImportFrom Is Nothing Then
			documentControl.btnImportFrom.Visible = False
		End If
		If Not documentControl.dropCopyFrom Is Nothing Then
			documentControl.dropCopyFrom.Visible = False
		End If
		If Not documentControl.cmbTax Is Nothing Then
			documentControl.cmbTax.Visible = False
		End If
		If Not documentControl.cmbPriceList Is Nothing Then
			documentControl.cmbPriceList.Visible = False
		End If
		If Not documentControl.ToolStrip1 Is Nothing Then
			documentControl.ToolStrip1.BackgroundImage = Nothing
			documentControl.ToolStrip1.BackColor = Color.FromArgb(238, 243, 249)
			documentControl.ToolStrip1.GripStyle = ToolStripGripStyle.Hidden
			' AutoSize must be off, or the ToolStrip would recompute its own height and the 40 px
			' value would not stay.
			documentControl.ToolStrip1.AutoSize = False
			documentControl.ToolStrip1.Height = 40
		End If
		If Not documentControl.Panel1 Is Nothing Then
			documentControl.Panel1.Visible = False
		End If
		If Not documentControl.DataGridView1 Is Nothing Then
			' With StandardTab on, Tab moves focus out of the grid instead of from cell to cell.
			documentControl.DataGridView1.StandardTab = True
		End If
	End Sub

	''' <summary>
	''' Only the left margin of 6 is set, which spaces buttons placed side by side. The height is
	''' fixed at 34, and the width defaults to 112.
	''' </summary>
	Public Shared Sub ConfigureActionButton(ByVal btn As Button, ByVal text As String, ByVal backColor As Color, Optional ByVal width As Integer = 112)
		If btn Is Nothing Then
			Exit Sub
		End If

		btn.Text = text
		btn.Width = width
		btn.Height = 34
		btn.Margin = New Padding(6, 0, 0, 0)
		btn.FlatStyle = FlatStyle.Flat
		btn.FlatAppearance.BorderSize = 0
		btn.BackColor = backColor
		btn.ForeColor = Color.White
		btn.Font = New Font("Tahoma", 9.0F, FontStyle.Bold)
	End Sub


	''' <summary>
	''' MyBase.OnLoad runs first, so Load event handlers run before the title is translated. A blank
	''' Tag or a blank translation leaves the existing Text unchanged.
	''' </summary>
	Protected Overrides Sub OnLoad(ByVal e As EventArgs)
		Try
			MyBase.OnLoad(e)
			If IsInDesignMode(Me) Then
				Exit Sub
			End If
			If IsNothing(mycon.selectedConnectionDetails) Then
				Exit Sub
			End If
			If Not IsNothing(Tag) AndAlso Not String.IsNullOrWhiteSpace(Tag.ToString()) Then
				Dim pageText = Code.Get_Page_Trans(Tag.ToString())
				If Not String.IsNullOrWhiteSpace(pageText) Then
					Text = pageText
				End If
			End If
			Code.Set_Translation(Me, True, Nothing)
		Catch ex As Exception
			Code.MsgBox("MyFrmStyle_OnLoad: " & ex.Message, MsgBoxStyle.Critical, "MyFrmStyle_OnLoad", MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
		End Try

	End Sub

	''' <summary>
	''' ActiveControl is passed as it is, and it can be Nothing when no control has focus.
	''' </summary>
	Public Sub ShowKeyboard()
		Try
			If IsInDesignMode(Me) Then
				Exit Sub
			End If
			SoftKeyboardHelper.OpenKeyboard(ActiveControl)
		Catch ex As Exception
			Code.MsgBox("ShowKeyboard: " & ex.Message, "ShowKeyboard", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
		End Try
	End Sub

	Public Sub ToggleAutoKeyboard(enable As Boolean)
		AutoKeyboardEnabled = enable
	End Sub

	''' <summary>
	''' The base call raises FormClosed. Any exception from its handlers is shown in a message box
	''' instead of propagating.
	''' </summary>
	Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
		Try
			MyBase.OnFormClosed(e)
		Catch ex As Exception
			Code.MsgBox("OnFormClosed: " & ex.Message, "OnFormClosed", MsgBoxStyle.Critical, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
		End Try


	End Sub

	''' <summary>
	''' Three checks run in order: the LicenseManager usage mode, then a Site in design mode on the
	''' control or any parent, then a host process named devenv or containing designtools. For
	''' example, a control whose own Site is Nothing but whose parent's Site.DesignMode is True
	''' returns True. Any exception counts as runtime and returns False.
	''' </summary>
	Private Shared Function IsInDesignMode(ByVal owner As Control) As Boolean
		Try
			If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then
				Return True
			End If

			Dim current As Control = owner
			While current IsNot Nothing
				If current.Site IsNot Nothing AndAlso current.Site.DesignMode Then
					Return True
				End If
				current = current.Parent
			End While

			Dim processName = Process.GetCurrentProcess().ProcessName
			Return String.Equals(processName, "devenv", StringComparison.OrdinalIgnoreCase) OrElse
				processName.IndexOf("designtools", StringComparison.OrdinalIgnoreCase) >= 0
		Catch
			Return False
		End Try
	End Function


End Class
