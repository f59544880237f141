' Shared helpers for data-entry forms: lookup dialogs, checks that an entered code exists or is
' still free, record locking, posting-period checks, code generation, rounding, keystroke
' filtering and form clearing. Much of the data moves through the shared Code module, not through
' return values alone. POPUP blanks Code.supp_code and Code.supp_name, sets the dialog's table and
' column settings, shows the dialog modally and returns whatever supp_code holds once it closes,
' and most check methods write the matched name into Code.supp_name. Most queries run on the
' shared Code.conn, opened by Code.connect and closed again by each method before it returns
' normally; the rest take a connection from Code.GetConnection(60). Period checks chain
' CHECKPERIOD to CHECKYEAR to CHECKPRD over PARAM rows, and the copy-and-paste helpers pass a
' document reference from copytbl to the form through VDOC_REF.
Imports System.Globalization
Public Class Validation
    ''' <summary>
    ''' Set by pastcount to the DOC_REF of the record the user last copied on a form, so a caller
    ''' reads it only after pastcount or PASTRECORD has returned True.
    ''' </summary>
    Public VDOC_REF As String

    Dim dd1 As String
    Dim mm1 As String

    Dim yy1 As String
    Dim sDate1 As String

    Dim dd2 As String
    Dim mm2 As String

    Dim yy2 As String
    Dim sDate2 As String

    Dim Format1 As CultureInfo = DateCultureHelper.EnglishGregorianCulture
    Dim dDateF1 As Date
    Dim dDateF2 As Date
    Dim dDateF3 As Date
    Dim dDateF4 As Date

    ''' <summary>
    ''' Holds the result of the latest valid_Entry call; every branch stores into it before
    ''' returning the same value.
    ''' </summary>
    Dim valid As Boolean
    ''' <summary>
    ''' Receives the outcome of the next step in the period chain: CHECKPERIOD stores CHECKYEAR's
    ''' result here, and CHECKYEAR stores CHECKPRD's.
    ''' </summary>
    Dim CHECKPOST As Boolean

    ''' <summary>
    ''' Chooses a lookup dialog by popupCode and shows it with ShowDialog, so the code after it
    ''' waits until the dialog closes. supp_code is blanked first in nearly every branch, so closing
    ''' without a pick returns an empty string. A code with no matching branch, or a branch with no
    ''' statements, leaves the result as Nothing.
    ''' </summary>
    Public Function POPUP(ByVal popupCode As String)
        Select Case popupCode
            Case "Loc"
                Dim obj As New cost_help
                Code.supp_code = ""
                Code.supp_name = ""
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code
            ' Same pattern as "Loc" with a different dialog; the dialog itself is expected to
            ' write the picked code into Code.supp_code.
            Case "INVLoc"
                Dim obj As New loc_help
                Code.supp_code = ""
                Code.supp_name = ""
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code
            Case "Curr"
                Dim obj As New Curr_Help
                Code.supp_code = ""
                Code.supp_name = ""
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code
            Case "Cus"
                Dim obj As New CUS_Help
                Code.supp_code = ""
                Code.supp_name = ""
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code

            Case "Cus_List"
                Dim obj As New Cus_List_Help
                Code.supp_code = ""
                Code.supp_name = ""
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code
            Case "Supp"
                Dim obj As New Supp_help
                Code.supp_code = ""
                Code.supp_name = ""
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code
            ' HR_NAT_HELP is one generic form reused by many codes: HELP_TAB names the table it
            ' lists and HELP_FORM_NAME its caption, so the two must be set before ShowDialog for
            ' the form to see them.
            Case "NAT"
                Dim obj As New HR_NAT_HELP
                Code.supp_code = ""
                Code.supp_name = ""
                Code.HELP_TAB = ""
                Code.HELP_TAB = "HR_NAT_MASTER"
                Code.HELP_FORM_NAME = "HR Nationality Help"
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code
            Case "REL"
                Dim obj As New HR_NAT_HELP
                Code.supp_code = ""
                Code.supp_name = ""
                Code.HELP_TAB = "HR_REL_MASTER"
                Code.HELP_FORM_NAME = "HR Religion Help"
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code
            Case "DES"
                Dim obj As New HR_NAT_HELP
                Code.supp_code = ""
                Code.supp_name = ""
                Code.HELP_TAB = "HR_DESG_MASTER"
                Code.HELP_FORM_NAME = "HR Desgnation Help"
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code
            Case "HRLOC"
                Dim obj As New HR_NAT_HELP
                Code.supp_code = ""
                Code.supp_name = ""
                Code.HELP_TAB = "COST_CENTER"
                Code.HELP_FORM_NAME = "Cost Center Help"
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code
            Case "EMPT"
                Dim obj As New HR_NAT_HELP
                Code.supp_code = ""
                Code.supp_name = ""
                Code.HELP_TAB = "HR_EMP_TYPE"
                Code.HELP_FORM_NAME = "Employee Type Help"
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code
            Case "DEPT"
                Dim obj As New HR_NAT_HELP
                Code.supp_code = ""
                Code.supp_name = ""
                Code.HELP_TAB = "HR_DEPT_MASTER"
                Code.HELP_FORM_NAME = "Department Masters Help"
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code
            Case "HRCURR"
                Dim obj As New HR_NAT_HELP
                Code.supp_code = ""
                Code.supp_name = ""
                Code.HELP_TAB = "CURR_MASTER"
                Code.HELP_FORM_NAME = "Currency Master Help"
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code


            ' All_Help takes its query settings from Code: tab_name is the table, clname the
            ' column list, clorder the ORDER BY list, CLWHERE the filter, and clcode and clbname
            ' the code and name columns. Blanking them all first stops values left by an earlier
            ' All_Help lookup from leaking into this one.
            Case "QUAL"

                Dim obj As New All_Help
                Code.supp_code = ""
                Code.supp_name = ""
                Code.tab_name = ""
                Code.clname = ""
                Code.clorder = ""
                Code.CLWHERE = ""
                Code.clcode = ""
                Code.clbname = ""
                Code.clcode = "Code"
                Code.clbname = "Name"
                Code.tab_name = "HR_QUAL_MASTER"
                Code.clname = " Code,Name "
                Code.clorder = " Code "
                Code.HELP_FORM_NAME = "Qualification Masters Help"
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code
            Case "EXPER"
                Dim obj As New HR_NAT_HELP
                Code.supp_code = ""
                Code.supp_name = ""
                Code.HELP_TAB = "HR_EXPER_MASTER"
                Code.HELP_FORM_NAME = "Experience Master Help"
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code
            Case "DOC"
                Dim obj As New HR_NAT_HELP
                Code.supp_code = ""
                Code.supp_name = ""
                Code.HELP_TAB = "HR_DOC_MASTER"
                Code.HELP_FORM_NAME = "Document Master Help"
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code
            Case "GRADE"
                Dim obj As New HR_NAT_HELP
                Code.supp_code = ""
                Code.supp_name = ""
                Code.HELP_TAB = ""
                Code.HELP_TAB = "HR_GRADE_MASTER"
                Code.HELP_FORM_NAME = "Grade Master Help"
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code
            Case "ALLO"
                Dim obj As New HR_NAT_HELP
                Code.supp_code = ""
                Code.supp_name = ""
                Code.HELP_TAB = "HR_ALLO_MASTER"
                Code.HELP_FORM_NAME = "Allowance Master Help"
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code
            Case "DEDUCT"
                Dim obj As New HR_NAT_HELP
                Code.supp_code = ""
                Code.supp_name = ""
                Code.HELP_TAB = "HR_DEDUCT_MASTER"
                Code.HELP_FORM_NAME = "Deduction Master Help"
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code
            ' "STEP" and "STEPMST" open the same dialog over HR_STEPS_DETAIL with the same
            ' caption.
            Case "STEP"
                Dim obj As New HR_Step_HELP
                Code.supp_code = ""
                Code.supp_name = ""
                Code.HELP_TAB = "HR_STEPS_DETAIL"
                Code.HELP_FORM_NAME = "Steps Master Help"
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code
            Case "STEPMST"
                Dim obj As New HR_Step_HELP
                Code.supp_code = ""
                Code.supp_name = ""
                Code.HELP_TAB = "HR_STEPS_DETAIL"
                Code.HELP_FORM_NAME = "Steps Master Help"
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code
            ' Unlike the other branches, supp_code is not blanked here. A supplier code already in
            ' Code.supp_code is still there while Sales_Man_help is open, and it comes back
            ' unchanged if the dialog closes without a pick; checkSALES_MAN filters on the same
            ' field.
            Case "MAN"
                Dim obj As New Sales_Man_help
                Code.supp_name = ""
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code
            Case "ROLE"
                Dim obj As New HR_NAT_HELP
                Code.supp_code = ""
                Code.supp_name = ""
                Code.HELP_TAB = "ROLE_MASTER"
                Code.HELP_FORM_NAME = "Role Master Help"
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code
            Case "COMPANY"
                Dim obj As New HR_NAT_HELP
                Code.supp_code = ""
                Code.supp_name = ""
                Code.HELP_TAB = "COMPANY_MASTER"
                Code.HELP_FORM_NAME = "Company Master Help"
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code
            Case "BARCODE2"
                Dim obj As New Items_HelpBarcode(False, Nothing, False)
                Code.supp_code = ""
                Code.supp_name = ""
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code
            Case "LAND"
                Dim obj As New HR_NAT_HELP
                Code.supp_code = ""
                Code.supp_name = ""
                Code.HELP_TAB = "LAND_COST"
                Code.HELP_FORM_NAME = "Landed Cost Help"
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code
            Case "DEVISION"


            ' Lists the Step and Step_NAme columns of HR_STEPS_DETAIL, ordered by Grade rather
            ' than by step.
            Case "STEPGRADE"

                Dim obj As New All_Help

                Code.supp_code = ""
                Code.supp_name = ""
                Code.tab_name = ""
                Code.clname = " "
                Code.CLWHERE = ""
                Code.clorder = ""
                Code.clcode = ""
                Code.clbname = ""
                Code.clcode = "Step"
                Code.clbname = "Step_NAme"
                Code.tab_name = "HR_STEPS_DETAIL"
                Code.clname = " Step,Step_NAme "
                Code.clorder = " Grade "
                Code.HELP_FORM_NAME = "Steps Masters Help"
                obj.BringToFront()
                obj.ShowDialog()

                POPUP = Code.supp_code

            Case "BANK"
                Dim obj As New HR_NAT_HELP
                Code.supp_code = ""
                Code.supp_name = ""
                Code.HELP_TAB = ""
                Code.HELP_TAB = "HR_BANK_MASTER"
                Code.HELP_FORM_NAME = "Bank Masters Help"
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code
            Case "EMPID"
                Dim obj As New All_Help
                Code.supp_code = ""
                Code.supp_name = ""
                Code.tab_name = ""
                Code.clname = " "
                Code.CLWHERE = ""
                Code.clorder = ""
                Code.clcode = ""
                Code.clbname = ""
                Code.clcode = "Emp_No"
                Code.clbname = "FullName"
                Code.tab_name = "HR_Employee"
                Code.clname = " Emp_No,FullName "
                Code.clorder = " Emp_No "
                Code.HELP_FORM_NAME = "Employee Masters Help"
                obj.BringToFront()
                obj.ShowDialog()

                POPUP = Code.supp_code
            ' tab_name and clname are not blanked first here, but both get a value before the
            ' dialog opens, so nothing from an earlier lookup survives.
            Case "LEAVETYPE"
                Dim obj As New All_Help
                Code.supp_code = ""
                Code.supp_name = ""
                Code.CLWHERE = ""
                Code.clorder = ""
                Code.clcode = "Code"
                Code.clbname = "Name"
                Code.tab_name = "HR_LeaveType_Mst"
                Code.clname = " Code,Name "
                Code.clorder = " Code "
                Code.HELP_FORM_NAME = "Leave Type Masters Help"
                obj.BringToFront()
                obj.ShowDialog()
                POPUP = Code.supp_code
            ' Reads from a view and shows six columns, while the returned code still comes from
            ' Emp_No.
            Case "EMPIDAPPR"
                Dim obj As New All_Help
                Code.supp_code = ""
                Code.supp_name = ""
                Code.tab_name = ""
                Code.clname = " "
                Code.CLWHERE = ""
                Code.clorder = ""
                Code.clcode = ""
                Code.clbname = ""
                Code.clcode = "Emp_No"
                Code.clbname = "FullName"
                Code.tab_name = " vw_EmployeeDetial "
                Code.clname = " Emp_No,FullName,Dept,Desig,Devi,Join_Date "
                Code.clorder = " Emp_No "
                Code.HELP_FORM_NAME = "Leave Approval Masters Help"
                obj.BringToFront()
                obj.ShowDialog()

                POPUP = Code.supp_code
            Case "COPYFROM"

        End Select

    End Function


    ''' <summary>
    ''' Runs a select built from the caller's column list, table and optional filter, and copies the
    ''' first column of the first row into obj when obj is a TextBox. For example cl "name", tab
    ''' "curr_master" and Wc "code='USD'" give "select name from curr_master where code='USD'". When
    ''' no row comes back, msg is shown and the result is False. For a ComboBox that does match,
    ''' nothing is written and the result keeps its default False.
    ''' </summary>
    Public Function validateall(ByVal obj As Object, ByVal tab As String, ByVal cl As String, ByVal Wc As String, ByVal msg As String) As Boolean

        Dim dr As SqlClient.SqlDataReader
        Dim com As SqlClient.SqlCommand
        Dim CMDSTR As String

        ' An empty Wc drops the where clause, so the TextBox then gets the first column of
        ' whichever row the server returns first.
        If Wc <> "" Then
            CMDSTR = "select " & cl & " from " & tab & " where " & Wc
        Else
            CMDSTR = "select " & cl & " from " & tab & ""

        End If


        ' The command runs on the connection from GetConnection straight away, so that connection
        ' has to come back open.
        com = New SqlClient.SqlCommand(CMDSTR, Code.GetConnection(60))
        dr = com.ExecuteReader

        If dr.HasRows Then
            dr.Read()

            If TypeOf (obj) Is System.Windows.Forms.TextBox Then
                CType(obj, TextBox).Text = dr.GetValue(0)
                Code.conn.Close()
                validateall = True

            ElseIf TypeOf (obj) Is System.Windows.Forms.ComboBox Then
            End If
        Else
            Code.conn.Close()
            Code.MsgBox(msg, Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            validateall = False
        End If

    End Function
    ''' <summary>
    ''' Loads two columns of the row with the highest trn into Code.supp_code and Code.supp_name.
    ''' For example cl1 "code", cl2 "name" and tbl "x" give "select code,name from x where
    ''' trn=(select max(trn) from x)". On an empty table both fields keep their earlier values.
    ''' </summary>
    Public Sub setvalues(ByVal cl1 As String, ByVal cl2 As String, ByVal tbl As String)
        Try

            ' Opens Code.conn directly, so this throws if the connection is already open. The
            ' Finally block closes it on every path, including after a SqlException.
            Code.conn.Open()
            Dim cmd1 As String = "select " & cl1 & "," & cl2 & " from " & tbl & " where trn=(select max(trn) from " & tbl & ")"
            Dim com As New SqlClient.SqlCommand(cmd1, Code.conn)
            Dim dr As SqlClient.SqlDataReader = com.ExecuteReader


            If dr.HasRows Then
                dr.Read()

                Code.supp_code = dr.GetValue(0)
                Code.supp_name = dr.GetValue(1)

            End If

        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        Finally
            Code.conn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the row count of tbl. count(*) always yields exactly one row, so the HasRows branch
    ''' is the one taken whenever the query succeeds.
    ''' </summary>
    Public Function return_count(ByVal tbl As String) As Integer


        Dim cn As SqlClient.SqlConnection = Code.GetConnection(60)
        Dim cmdstr As String = ("select count(*) from " & tbl)

        Dim cmd As New SqlClient.SqlCommand(cmdstr, cn)
        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            Dim i As Integer = CInt(dr.GetValue(0))
            ' ClearAllPools empties every SqlClient connection pool in the process, not only the
            ' pool that cn came from.
            SqlClient.SqlConnection.ClearAllPools()
            cn.Close()
            cn.Dispose()
            Return i
        Else
        End If
    End Function

    Public Function RetuValue(ByVal GenSql As String, ByVal RetType As String, ByVal pConn As SqlClient.SqlConnection) As Object
        ' The first column of the first row: "" or 0 when there is none or it is NULL. Callers pass the
        ' shared conn, often closed by then, so the query runs on a connection of its own.
        Dim v As String
        Using cn As SqlClient.SqlConnection = Code.GetConnection(60), cmd As New SqlClient.SqlCommand(GenSql, cn)
            ' Concatenating with "" turns both Nothing (no row) and DBNull (a NULL value) into "",
            ' and any other value into its text.
            v = cmd.ExecuteScalar() & ""
        End Using
        ' Any RetType other than "TEXT" gives a Double through Val, which reads the leading
        ' number: "" becomes 0 and "12.5kg" becomes 12.5.
        If RetType = "TEXT" Then Return v
        Return Val(v)
    End Function

    Public Sub CheckNumber(ByVal T1 As System.Windows.Forms.TextBox, ByVal e As System.Windows.Forms.KeyPressEventArgs, ByVal Dec As Integer)
        ' Digits, control keys and one point get through, with at most Dec digits after the point.
        If Char.IsControl(e.KeyChar) Then Exit Sub
        ' dot is -1 when the text has no point yet, and the two checks below depend on it.
        Dim dot As Integer = T1.Text.IndexOf(".")
        If e.KeyChar = "."c Then
            ' A second point is refused unless the selected text it will replace contains the
            ' existing point. A first point is always allowed, whatever Dec is.
            e.Handled = dot >= 0 And Not T1.SelectedText.Contains(".")
        ElseIf Char.IsDigit(e.KeyChar) Then
            ' A digit is refused only when the caret sits after the point, nothing is selected,
            ' and the decimals already number Dec. For example, with Dec 2 and "12.34", dot is 2
            ' and 5 - 2 = 3 > 2, so it is refused; with "12.3", 4 - 2 = 2 is not > 2, so it is
            ' accepted. Digits typed before the point are never limited.
            e.Handled = dot >= 0 And T1.SelectionStart > dot And T1.SelectionLength = 0 And T1.Text.Length - dot > Dec
        Else
            ' Every other key is refused, including a minus sign, a comma and letters.
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Left-pads ref with zeros to length n. For example n 6 and "42" loop four times (t 0 to 3),
    ''' giving "000042". A ref already n characters or longer comes back unchanged, never cut.
    ''' </summary>
    Public Function formatzeros(ByVal n As Integer, ByVal ref As String) As String
        Dim t As Integer
        If ref.Length >= n Then
            Return ref
        Else
            For t = 0 To n - ref.Length - 1


                ref = "0" & ref
            Next
            Return ref
        End If
    End Function

    ''' <summary>
    ''' Sets only the Text property of each control passed in, so for a CheckBox its caption is
    ''' blanked and its checked state stays as it was.
    ''' </summary>
    Public Sub ClearControls(ByVal ParamArray container() As Control)
        Dim i As Integer
        For i = 0 To container.Length - 1
            container(i).Text = ""
        Next
    End Sub
    ''' <summary>
    ''' Parsing is left to DateCultureHelper.ParseUserDate, so the accepted layouts are whatever
    ''' that helper takes.
    ''' </summary>
    Public Function setDateTimeALL(ByVal MSK As MaskedBoX) As DateTime
        Return DateCultureHelper.ParseUserDate(MSK.Text)
    End Function
    ''' <summary>
    ''' Accepts the box when either date check passes on the text with its slashes removed, so
    ''' dd/mm/yyyy text is checked as eight digits. An empty box is filled with today's date in
    ''' display format and also accepted. Anything else shows a message, moves focus back to the box
    ''' and returns False.
    ''' </summary>
    Public Function validInputALL(ByVal MSK As MaskedBoX) As Boolean
        Dim objdate As New isValidDate
        ' VB's And evaluates both sides, so validateNewDateFormat also runs when the box is empty;
        ' only the Trim test decides the empty case.
        If (MSK.Text.Trim <> "" And objdate.validateNewDateFormat(MSK.Text.Replace("/", ""))) Then
            Return True
        ElseIf (MSK.Text.Trim <> "" And IsDate(MSK.Text.Replace("/", ""))) Then
            Return True
        ElseIf MSK.Text.Trim = "" Then
            MSK.Text = DateCultureHelper.FormatDisplay(Now.Date)
            Return True
        Else
            Code.MsgBox("Enter a Valid Date", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            MSK.Focus()
            Return False
        End If
    End Function



    Public Function checklogok(ByVal pos_id As String)

    End Function


    Public Function CREATE_POS_REF(ByVal PTYPE As String) As String

    End Function


    Public Function return_param(ByVal codee As String)
        ' The param table's value for codee as text, "" when it is missing or NULL.
        Return Code.get_system_parameter_value(codee) & ""
    End Function

    ''' <summary>
    ''' With more than two decimals, the last digit of the number is rounded to 0 or 5 and the
    ''' result goes through Code.Currency. With two decimals or fewer, or no point at all, the
    ''' number goes to Code.Currency unchanged. If anything throws, the message is shown and the
    ''' result stays 0.
    ''' </summary>
    Public Function New_Round(ByVal pNumStr As String, Optional ByVal pAccStatus As Boolean = False) As Double
        ' pAccStatus : Round By Accounting Formate

        Try

            Dim NewNum As Double
            Dim StrNum As String = pNumStr
            ' Removing the point turns the number into one whole integer, so Mod 10 below reads
            ' its last decimal digit.
            Dim NewStrNum As String = StrNum.Replace(".", "")
            Dim StrNumParts() As String
            Dim dotPos As String
            If Not StrNum.Contains(".") Then
                NewNum = pNumStr
                New_Round = Code.Currency(NewNum, False)
            Else
                StrNumParts = StrNum.Split(".")
                ' dotPos counts the digits after the first point and later divides by 10 ^ dotPos
                ' to put the point back in the same place.
                dotPos = StrNumParts(1).Length

                If dotPos > 2 Then
                    NewNum = CLng(NewStrNum)
                    ' Accounting mode maps the last digit 1-2 to 0, 3-7 to 5 and 8-9 up to the
                    ' next ten, and leaves 0 alone. For example "1.2349" becomes "12349"; 9 gives
                    ' 1234 + 1 and then "12350", and dividing by 10 ^ 4 gives 1.235.
                    If pAccStatus Then ' Accounting Formate 
                        If ((NewNum Mod 10) < 3) And ((NewNum Mod 10) > 0) Then
                            NewStrNum = NewStrNum.Substring(0, NewStrNum.Length - 1) & "0"
                        ElseIf ((NewNum Mod 10) <= 7) And ((NewNum Mod 10) >= 3) Then
                            NewStrNum = NewStrNum.Substring(0, NewStrNum.Length - 1) & "5"
                        ElseIf ((NewNum Mod 10) <= 9) And ((NewNum Mod 10) > 7) Then
                            NewStrNum = (CLng(NewStrNum.Substring(0, NewStrNum.Length - 1)) + 1).ToString & "0"
                        End If
                    Else
                        ' Plain mode never rounds up: it maps 1-4 to 0 and 5-9 to 5. For example
                        ' "12.347" becomes 12345 / 10 ^ 3 = 12.345.
                        If ((NewNum Mod 10) < 5) And ((NewNum Mod 10) > 0) Then
                            NewStrNum = NewStrNum.Substring(0, NewStrNum.Length - 1) & "0"
                        ElseIf ((NewNum Mod 10) <= 9) And ((NewNum Mod 10) >= 5) Then
                            NewStrNum = NewStrNum.Substring(0, NewStrNum.Length - 1) & "5"
                        End If
                    End If
                    NewNum = CLng(NewStrNum) / (10 ^ dotPos)
                Else
                    NewNum = pNumStr
                End If
                New_Round = Code.Currency(NewNum, False)
            End If
        Catch ex As Exception
            Code.MsgBox(ex.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' SETPRIVDELETE, SETPRIVADD, SETPRIVUPDATE and SETPRIVPOST all defer to SETPRIVCHANGE, so the
    ''' privilege name passed in is the only thing that tells them apart.
    ''' </summary>
    Public Function SETPRIVDELETE(ByVal DEL As String)
        Return SETPRIVCHANGE(DEL)
    End Function
    ''' <summary>
    ''' True when any row of the ROLE_PRIV table in Code.USRSET has the given privilege name in its
    ''' first column; it scans row by row and stops at the first match. The test is the VB = on the
    ''' cell value, so the table has to be loaded before any form asks.
    ''' </summary>
    Public Function SETPRIVCHANGE(ByVal CHANGE As String)
        Dim I As Integer
        For I = 0 To Code.USRSET.Tables("ROLE_PRIV").Rows.Count - 1
            If Code.USRSET.Tables("ROLE_PRIV").Rows(I).Item(0) = CHANGE Then
                Return True
            End If
        Next
        Return False
    End Function
    Public Function SETPRIVADD(ByVal ADD As String)
        Return SETPRIVCHANGE(ADD)
    End Function
    Public Function SETPRIVUPDATE(ByVal UPD As String)
        Return SETPRIVCHANGE(UPD)
    End Function
    Public Function SETPRIVPOST(ByVal POST As String)
        Return SETPRIVCHANGE(POST)
    End Function
    ''' <summary>
    ''' Sends vflag to the matching existence check and returns its result, also stored in valid.
    ''' The optional table and column names are used only by the "General" and "EMPID" branches. An
    ''' unknown vflag returns Nothing. Although vflag is ByRef, no branch changes it.
    ''' </summary>
    Public Function valid_Entry(ByRef vflag As String, ByVal Ent_Val As String, Optional ByVal tblname As String = "sc_mast", Optional ByVal clname As String = "NAME", Optional ByVal cl_cond As String = "code")


        Select Case vflag
            Case "Loc"
                valid = checkloc(Ent_Val)
                Return valid
            Case "INVLoc"
                valid = checkINVloc(Ent_Val)
                Return valid
            Case "Curr"
                valid = checkcurr(Ent_Val)
                Return valid
            Case "GL"
                valid = checkGL(Ent_Val)
                Return valid
            Case "Cus"
                valid = checkcus(Ent_Val)
                Return valid
            Case "item"
                valid = checkitem(Ent_Val)
                Return valid
            Case "Pr_List"
                valid = checkprice(Ent_Val)
                Return valid
            Case "Supp"
                valid = checksupp(Ent_Val)
                Return valid
            Case "Unit"
                valid = checkunit(Ent_Val)
                Return valid
            Case "NAT"
                ' Each of these branches uses checkALL, which needs the named table to have a
                ' column called code.
                valid = checkALL(Ent_Val, "HR_NAT_MASTER")
                Return valid
            Case "REL"
                valid = checkALL(Ent_Val, "HR_REL_MASTER")
                Return valid
            Case "DES"
                valid = checkALL(Ent_Val, "HR_DESG_MASTER")
                Return valid
            Case "HRLOC"
                valid = checkALL(Ent_Val, "COST_CENTER")
                Return valid
            Case "EMPT"
                valid = checkALL(Ent_Val, "HR_EMP_TYPE")
                Return valid
            Case "DEPT"
                valid = checkALL(Ent_Val, "HR_DEPT_MASTER")
                Return valid
            Case "DEVI"
                valid = checkALL(Ent_Val, "HR_Devision_Master")
                Return valid
            Case "HRCURR"
                valid = checkALL(Ent_Val, "CURR_MASTER")
                Return valid
            Case "QUAL"
                valid = checkALL(Ent_Val, "HR_QUAL_MASTER")
                Return valid
            Case "EXPER"
                valid = checkALL(Ent_Val, "HR_exper_MASTER")
                Return valid
            Case "DOC"
                valid = checkALL(Ent_Val, "HR_DOC_MASTER")
                Return valid
            Case "GRADE"
                valid = checkALL(Ent_Val, "HR_GRADE_MASTER")
                Return valid
            Case "ALLO"
                valid = checkALL(Ent_Val, "HR_ALLO_MASTER")
                Return valid
            Case "DEDUCT"
                valid = checkALL(Ent_Val, "HR_DEDUCT_MASTER")
                Return valid
            Case "BANK"
                valid = checkALL(Ent_Val, "HR_BANK_MASTER")
                Return valid
            Case "STEPS"
                valid = checkstep(Ent_Val, "HR_STEPS_DETAIL")
                Return valid
            Case "MAN"
                valid = checkSALES_MAN(Ent_Val)
                Return valid
            Case "ROLE"
                valid = checkALL(Ent_Val, "ROLE_MASTER")
                Return valid
            Case "COMPANY"
                valid = checkALL(Ent_Val, "COMPANY_MASTER")
                Return valid
            ' "BARCODE" tests the unit table through checkunit, while "PosBarcode" below tests
            ' sc_BAR_CODE.
            Case "BARCODE"
                valid = checkunit(Ent_Val)
                Return valid
            Case "LAND"
                valid = checkALL(Ent_Val, "land_cost")
                Return valid
            Case "job"
                valid = checkALL(Ent_Val, "job_cost")
                Return valid
            Case "PosBarcode"
                valid = checkBARCODE(Ent_Val)
                Return valid
            ' With the defaults this looks up NAME in sc_mast by code. "EMPID" goes the same way,
            ' so its table and columns also come only from the optional arguments.
            Case "General"
                valid = CHECKGENERAL(Ent_Val, tblname, clname, cl_cond)
                Return valid
            Case "EMPID"
                valid = CHECKGENERAL(Ent_Val, tblname, clname, cl_cond)
                Return valid
            Case "LEAVETYPE"
                valid = checkALL(Ent_Val, "HR_LeaveType_Mst")
                Return valid

            Case Else
        End Select


    End Function

    ''' <summary>
    ''' Returns True and puts the first selected column into Code.supp_name when a row has cond
    ''' equal to VAL. Only the value goes in as a parameter; the table, column and condition names
    ''' are joined into the command text as given.
    ''' </summary>
    Public Function CHECKGENERAL(ByVal VAL As String, ByVal TBL As String, ByVal CL As String, ByVal cond As String) As Boolean
        Dim dr As SqlClient.SqlDataReader

        Dim CMDSTR As String
        CMDSTR = "select " & CL & " from " & TBL & " where " & cond & "=@val"

        Dim Com As New SqlClient.SqlCommand(CMDSTR, Code.GetConnection(60))
        Com.Parameters.AddWithValue("@val", If(VAL, ""))

        dr = Com.ExecuteReader
        If dr.HasRows Then
            dr.Read()
            Code.supp_name = dr.GetValue(0)
            Code.conn.Close()
            Return True
        Else
            Code.conn.Close()
            Return False
        End If
    End Function

    Public Function checkvalid(ByVal tabname As String, ByVal clname As String, ByVal wherec As String, ByVal VAL As String) As Boolean

    End Function

    ''' <summary>
    ''' True when any row of TAB has code equal to ent_val. Nothing is written to Code.supp_name.
    ''' After a SqlException the message is shown and the result is left as Nothing.
    ''' </summary>
    Public Function checkALL(ByVal ent_val As String, ByVal TAB As String)
        Try
            Dim dr As SqlClient.SqlDataReader
            Dim com As SqlClient.SqlCommand
            Code.connect()
            Dim str As String = "select * from " & TAB & " where code=@code"
            com = New SqlClient.SqlCommand(str, Code.conn)
            com.Parameters.AddWithValue("@code", If(ent_val, ""))
            dr = com.ExecuteReader
            If Not dr.HasRows Then
                Code.conn.Close()
                Return False

            End If
            dr.Read()

            Code.conn.Close()
            Return True


        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Function
    ''' <summary>
    ''' Same test as checkALL, on the Grade column instead of code.
    ''' </summary>
    Public Function checkgrade(ByVal ent_val As String, ByVal TAB As String)
        Try
            Dim dr As SqlClient.SqlDataReader
            Dim com As SqlClient.SqlCommand
            Code.connect()
            Dim str As String = "select * from " & TAB & " where Grade=@grade"
            com = New SqlClient.SqlCommand(str, Code.conn)
            com.Parameters.AddWithValue("@grade", If(ent_val, ""))
            dr = com.ExecuteReader
            If Not dr.HasRows Then
                Code.conn.Close()

                Return False
            End If
            dr.Read()

            Code.conn.Close()
            Return True


        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Function
    ''' <summary>
    ''' Same test as checkALL, on the STEP column; valid_Entry's "STEPS" branch uses it.
    ''' </summary>
    Public Function checkstep(ByVal ent_val As String, ByVal TAB As String)
        Try
            Dim dr As SqlClient.SqlDataReader
            Dim com As SqlClient.SqlCommand
            Code.connect()
            Dim str As String = "select * from " & TAB & " where STEP=@step"
            com = New SqlClient.SqlCommand(str, Code.conn)
            com.Parameters.AddWithValue("@step", If(ent_val, ""))
            dr = com.ExecuteReader
            If Not dr.HasRows Then
                Code.conn.Close()

                Return False
            End If
            dr.Read()

            Code.conn.Close()
            Return True


        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Function
    Public Function checkdubl(ByVal codee As String, ByVal tab As String, ByVal txt As String)
        Try

            Dim dr As SqlClient.SqlDataReader
            Dim com As SqlClient.SqlCommand

            Code.connect()

            Dim str As String = "select " & codee & " from " & tab & " where " & codee & "=@txt"
            com = New SqlClient.SqlCommand(str, Code.conn)
            com.Parameters.AddWithValue("@txt", If(txt, ""))
            dr = com.ExecuteReader

            If dr.HasRows Then
                Code.conn.Close()
                Code.MsgBox("Sorry This Code Is Already In Use", "Dublicate", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False

            End If
            Code.conn.Close()
            Return True


        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Function
    ''' <summary>
    ''' Same check as checkdubl with an in-use message: True only when no row of TAB holds TXT in
    ''' column CODEe.
    ''' </summary>
    Public Function CHECKUSEDP(ByVal CODEe As String, ByVal TAB As String, ByVal TXT As String)
        Try

            Dim dr As SqlClient.SqlDataReader
            Dim com As SqlClient.SqlCommand

            Code.connect()

            Dim str As String = "SELECT " & CODEe & " FROM " & TAB & " WHERE " & CODEe & "=@txt"
            com = New SqlClient.SqlCommand(str, Code.conn)
            com.Parameters.AddWithValue("@txt", If(TXT, ""))
            dr = com.ExecuteReader

            If dr.HasRows Then
                Code.conn.Close()
                Code.MsgBox("Sorry Location Is Already In Use", "In Use", MessageBoxButtons.OK, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
                Return False

            End If
            Code.conn.Close()
            Return True


        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Function
    ''' <summary>
    ''' Decides whether a document date can be posted. If the PARAM row FUTURE holds "YES", every
    ''' date passes. Otherwise the date's year must match PARAM YEAR and its month must match PARAM
    ''' PERIOD. When a PARAM row is missing or NULL, the result is left as Nothing.
    ''' </summary>
    Public Function CHECKPERIOD(ByVal DFROM As Date)
        Dim Sdate As String
        Sdate = Format(DFROM, "dd/MMMM/yyyy")
        ' The month is padded to two digits, so March is passed on as "03"; the PERIOD value is
        ' compared against that text.
        Dim MONTH As String = Format((DFROM.Month), "00")

        Dim YEAR As String = Format((DFROM.Year), "0000")
        Try
            Dim dr As SqlClient.SqlDataReader
            Dim com As SqlClient.SqlCommand

            Code.connect()

            Dim str As String = "SELECT VALUEE FROM PARAM WHERE CODE='FUTURE'"
            com = New SqlClient.SqlCommand(str, Code.conn)
            dr = com.ExecuteReader


            If dr.HasRows Then
                dr.Read()
                If Not IsDBNull(dr.GetValue(0)) Then
                    If dr.GetValue(0) = "YES" Then
                        Code.conn.Close()
                        Return True
                    End If
                    ' Code.conn is closed before CHECKYEAR because CHECKYEAR calls Code.connect
                    ' again on the same shared connection.
                    Code.conn.Close()
                    CHECKPOST = CHECKYEAR(MONTH, YEAR)
                    Return CHECKPOST
                End If
            End If
        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Function

    ''' <summary>
    ''' Returns the name from POST_code for the given code, or "" when no row matches.
    ''' </summary>
    Public Function acc_name(ByVal txt As String)
        Try



            Dim dr As SqlClient.SqlDataReader
            Dim com As SqlClient.SqlCommand

            Code.connect()
            Dim str As String = "select name from POST_code where code=@code"
            com = New SqlClient.SqlCommand(str, Code.conn)
            com.Parameters.AddWithValue("@code", If(txt, ""))
            dr = com.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                Dim accName As String = dr.GetValue(0)
                Code.conn.Close()
                Return accName

            End If
            Code.conn.Close()
            Return ""

        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Returns the name from act_ledger for the given code, or "" when no row matches. The overload
    ''' below also requires the type column to match.
    ''' </summary>
    Public Function acc_code(ByVal txt As String)
        Try

            Dim dr As SqlClient.SqlDataReader
            Dim com As SqlClient.SqlCommand
            Code.connect()
            Dim str As String = "select name from act_ledger where code=@code"
            com = New SqlClient.SqlCommand(str, Code.conn)
            com.Parameters.AddWithValue("@code", If(txt, ""))
            dr = com.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                Dim acc_name As String = dr.GetValue(0)
                Code.conn.Close()
                Return acc_name

            End If
            Code.conn.Close()
            Return ""

        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Function

    Public Function acc_code(ByVal txt As String, ByVal type As String)
        Try
            Dim dr As SqlClient.SqlDataReader
            Dim com As SqlClient.SqlCommand
            Code.connect()
            Dim str As String = "select name from act_ledger where code=@code and type=@type"
            com = New SqlClient.SqlCommand(str, Code.conn)
            com.Parameters.AddWithValue("@code", If(txt, ""))
            com.Parameters.AddWithValue("@type", If(type, ""))
            dr = com.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                Dim acc_name As String = dr.GetValue(0)
                Code.conn.Close()
                Return acc_name

            End If
            Code.conn.Close()
            Return ""

        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Second step of the period chain: False when PARAM YEAR differs from YEAR, otherwise the
    ''' result of CHECKPRD for the month. Code.conn is closed before CHECKPRD for the same reason as
    ''' in CHECKPERIOD.
    ''' </summary>
    Public Function CHECKYEAR(ByVal PRD As String, ByVal YEAR As String)

        Try
            Dim dr As SqlClient.SqlDataReader
            Dim com As SqlClient.SqlCommand
            Code.connect()
            Dim str As String = "SELECT VALUEE FROM PARAM WHERE CODE='YEAR'"
            com = New SqlClient.SqlCommand(str, Code.conn)
            dr = com.ExecuteReader
            If dr.HasRows Then
                dr.Read()


                If Not IsDBNull(dr.GetValue(0)) Then
                    If dr.GetValue(0) <> YEAR Then
                        Code.conn.Close()
                        Return False
                    End If
                    Code.conn.Close()
                    CHECKPOST = CHECKPRD(PRD)
                    Return CHECKPOST
                End If

            End If

        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try
    End Function

    ''' <summary>
    ''' Last step of the period chain: True only when PARAM PERIOD equals PRD.
    ''' </summary>
    Public Function CHECKPRD(ByVal PRD As String)
        Try
            Dim dr As SqlClient.SqlDataReader
            Dim com As SqlClient.SqlCommand
            Code.connect()
            Dim str As String = "SELECT VALUEE FROM PARAM WHERE CODE='PERIOD'"
            com = New SqlClient.SqlCommand(str, Code.conn)
            dr = com.ExecuteReader
            If dr.HasRows Then
                dr.Read()

                If Not IsDBNull(dr.GetValue(0)) Then
                    If dr.GetValue(0) <> PRD Then
                        Code.conn.Close()
                        Return False

                    End If

                    Code.conn.Close()
                    Return True

                End If
            End If

        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)

        End Try
    End Function

    Public Sub locrecrod(ByVal codee As String, ByVal modul As String, ByVal trn As Integer, ByVal usr As String, ByVal pos As String)
        Try

            Code.connect()
            Dim cmdstr As String = "Lockrecord"
            Dim cmd As New SqlClient.SqlCommand(cmdstr, Code.conn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("@code", codee)
            cmd.Parameters.AddWithValue("@module", modul)
            cmd.Parameters.AddWithValue("@usr", usr)
            cmd.Parameters.AddWithValue("@trn", trn)
            cmd.Parameters.AddWithValue("@pos", pos)
            cmd.ExecuteNonQuery()
            Code.conn.Close()

        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Public Sub locrecrod(ByVal codee As String, ByVal modul As String, ByVal trn As String, ByVal usr As String, ByVal pos As String)
        Try

            Code.connect()
            Dim cmdstr As String = "Lockrecord"
            Dim cmd As New SqlClient.SqlCommand(cmdstr, Code.conn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("@code", codee)
            cmd.Parameters.AddWithValue("@module", modul)
            cmd.Parameters.AddWithValue("@usr", usr)
            cmd.Parameters.AddWithValue("@trn", trn)
            cmd.Parameters.AddWithValue("@pos", pos)
            cmd.ExecuteNonQuery()
            Code.conn.Close()

        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Mirror of locrecrod: passes the same five values to the UNLockrecord stored procedure, with
    ''' trn as a string here and as an int in the overload below.
    ''' </summary>
    Public Sub UNlocrecrod(ByVal codee As String, ByVal modul As String, ByVal trn As String, ByVal usr As String, ByVal pos As String)
        Try
            Code.connect()
            Dim cmdstr As String = "UNLockrecord"
            Dim cmd As New SqlClient.SqlCommand(cmdstr, Code.conn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("@code", codee)
            cmd.Parameters.AddWithValue("@module", modul)
            cmd.Parameters.AddWithValue("@usr", usr)
            cmd.Parameters.AddWithValue("@trn", trn)
            cmd.Parameters.AddWithValue("@pos", pos)
            cmd.ExecuteNonQuery()
            Code.conn.Close()

        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Public Sub UNlocrecrod(ByVal codee As String, ByVal modul As String, ByVal trn As Integer, ByVal usr As String, ByVal pos As String)
        Try
            Code.connect()
            Dim cmdstr As String = "UNLockrecord"
            Dim cmd As New SqlClient.SqlCommand(cmdstr, Code.conn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("@code", codee)
            cmd.Parameters.AddWithValue("@module", modul)
            cmd.Parameters.AddWithValue("@usr", usr)
            cmd.Parameters.AddWithValue("@trn", trn)
            cmd.Parameters.AddWithValue("@pos", pos)
            cmd.ExecuteNonQuery()
            Code.conn.Close()

        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes every LOCKTAB row for this code and user, across all modules and transactions at
    ''' once.
    ''' </summary>
    Public Function lockclosing(ByVal codee As String, ByVal usr As String, ByVal pos As String)
        Try

            Dim com As SqlClient.SqlCommand
            Code.connect()
            Dim str As String = "delete from LOCKTAB where code=@code and usr=@usr"
            com = New SqlClient.SqlCommand(str, Code.conn)
            com.Parameters.AddWithValue("@code", If(codee, ""))
            com.Parameters.AddWithValue("@usr", If(usr, ""))
            com.ExecuteNonQuery()
            Code.conn.Close()

        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try

    End Function
    ''' <summary>
    ''' True when no other user holds a LOCKTAB row for this code, module and trn. Rows owned by usr
    ''' are excluded, so a user's own lock never blocks them. When another user holds one, lock_usr
    ''' gets that row's fourth column and the result is False. Here trn is an Integer, so it is
    ''' written into the command text as a number.
    ''' </summary>
    Public Function CHECKLOCKED(ByVal codee As String, ByVal modul As String, ByVal trn As Integer, ByVal usr As String, ByVal pos As String, ByRef lock_usr As String)
        Try
            Dim dr As SqlClient.SqlDataReader
            Dim com As SqlClient.SqlCommand
            Code.connect()

            Dim str As String = "SELECT * FROM LOCKTAB WHERE CODE=@code AND MODULE=@module AND TRN=" & trn & " AND USR<>@usr"
            com = New SqlClient.SqlCommand(str, Code.conn)
            com.Parameters.AddWithValue("@code", If(codee, ""))
            com.Parameters.AddWithValue("@module", If(modul, ""))
            com.Parameters.AddWithValue("@usr", If(usr, ""))
            dr = com.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                lock_usr = dr.GetValue(3)
                Code.conn.Close()
                Return False
            Else
                Code.conn.Close()
                Return True
            End If


        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' String form of the check above; trn goes in as a parameter instead of being placed in the
    ''' text.
    ''' </summary>
    Public Function CHECKLOCKED(ByVal codee As String, ByVal modul As String, ByVal trn As String, ByVal usr As String, ByVal pos As String, ByRef lock_usr As String)
        Try
            Dim dr As SqlClient.SqlDataReader
            Dim com As SqlClient.SqlCommand
            Code.connect()
            Dim str As String = "SELECT * FROM LOCKTAB WHERE CODE=@code AND MODULE=@module AND TRN=@trn AND USR<>@usr"
            com = New SqlClient.SqlCommand(str, Code.conn)
            com.Parameters.AddWithValue("@code", If(codee, ""))
            com.Parameters.AddWithValue("@module", If(modul, ""))
            com.Parameters.AddWithValue("@trn", If(trn, ""))
            com.Parameters.AddWithValue("@usr", If(usr, ""))
            dr = com.ExecuteReader
            If dr.HasRows Then
                dr.Read()
                lock_usr = dr.GetValue(3)
                Code.conn.Close()
                Return False
            Else
                Code.conn.Close()
                Return True
            End If


        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Function

    ''' <summary>
    ''' Returns the first column named clname from the first row where con_name equals val. When no
    ''' row matches, it shows "Wrong Value" and returns "". A SqlException is shown through a plain
    ''' MessageBox.
    ''' </summary>
    Public Function return_valid_entry(ByVal clname As String, ByVal con_name As String, ByVal tab_name As String, ByVal val As String) As String

        Try
            Dim str As String
            str = "select " & clname & " from " & tab_name & " where " & con_name & "=@val"

            Dim com As New SqlClient.SqlCommand(str, Code.GetConnection(60))
            com.Parameters.AddWithValue("@val", If(val, ""))

            Dim dr As SqlClient.SqlDataReader = com.ExecuteReader

            If dr.HasRows Then
                dr.Read()
                Dim s1 As String
                s1 = dr.GetValue(0)
                Code.conn.Close()
                Return s1

            End If
            Code.conn.Close()
            Code.MsgBox("Wrong Value", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return ""
        Catch x As SqlClient.SqlException
            MessageBox.Show(x.Message)

        End Try
    End Function
    ''' <summary>
    ''' True when any SO_sALES_DETAIL row carries this price code, which means the price list has
    ''' been used on sales lines.
    ''' </summary>
    Public Function checkprice(ByRef ent_val As String)
        Try
            Dim dr As SqlClient.SqlDataReader
            Dim com As SqlClient.SqlCommand
            Code.connect()
            Dim str As String = "select * from SO_sALES_DETAIL where PRICE_code=@code"

            com = New SqlClient.SqlCommand(str, Code.conn)
            com.Parameters.AddWithValue("@code", If(ent_val, ""))
            dr = com.ExecuteReader
            If Not dr.HasRows Then
                Code.conn.Close()
                Return False
            End If
            dr.Read()
            Code.conn.Close()
            Return True


        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' True when sc_unit has this code; valid_Entry calls it for both "Unit" and "BARCODE".
    ''' </summary>
    Public Function checkunit(ByVal ent_val As String)
        Try
            Dim dr As SqlClient.SqlDataReader
            Dim com As SqlClient.SqlCommand
            Code.connect()
            Dim str As String = "select * from sc_unit where code=@code"

            com = New SqlClient.SqlCommand(str, Code.conn)
            com.Parameters.AddWithValue("@code", If(ent_val, ""))
            dr = com.ExecuteReader
            If Not dr.HasRows Then
                Code.conn.Close()
                Return False

            End If
            dr.Read()
            Code.conn.Close()
            Return True


        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Function

    Public Function checkBARCODE(ByVal ent_val As String)
        Try
            Dim dr As SqlClient.SqlDataReader
            Dim com As SqlClient.SqlCommand
            Code.connect()
            Dim str As String = "select * from sc_BAR_CODE where BAR_CODE=@code"

            com = New SqlClient.SqlCommand(str, Code.conn)
            com.Parameters.AddWithValue("@code", If(ent_val, ""))
            dr = com.ExecuteReader
            If Not dr.HasRows Then
                Code.conn.Close()
                Return False

            End If
            dr.Read()
            Code.conn.Close()
            Return True


        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' The match needs both the salesman code and the supplier in Code.supp_code, so supp_code must
    ''' hold the supplier before the call. A NULL name leaves Code.supp_name with its earlier value.
    ''' </summary>
    Public Function checkSALES_MAN(ByVal ent_val As String)
        Try
            Dim dr As SqlClient.SqlDataReader
            Dim com As SqlClient.SqlCommand
            Code.connect()
            Dim str As String = "select name from SALES_MAN where CODE=@code AND SUPP_CODE=@supp"

            com = New SqlClient.SqlCommand(str, Code.conn)
            com.Parameters.AddWithValue("@code", If(ent_val, ""))
            com.Parameters.AddWithValue("@supp", If(Code.supp_code, ""))
            dr = com.ExecuteReader
            If Not dr.HasRows Then
                Code.conn.Close()
                Return False

            End If
            dr.Read()
            If Not IsDBNull(dr.GetValue(0)) Then
                Code.supp_name = dr.GetValue(0)
            End If
            Code.conn.Close()
            Return True


        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Function

    ''' <summary>
    ''' Looks the code up in the vw_supplier_party view and puts its name column into
    ''' Code.supp_name.
    ''' </summary>
    Public Function checksupp(ByVal ent_val As String)
        Try
            Dim dr As SqlClient.SqlDataReader
            Dim com As SqlClient.SqlCommand
            Code.connect()
            Dim str As String = "select code, name from dbo.vw_supplier_party where code=@code"
            com = New SqlClient.SqlCommand(str, Code.conn)
            com.Parameters.AddWithValue("@code", If(ent_val, ""))
            dr = com.ExecuteReader
            If Not dr.HasRows Then
                Code.conn.Close()
                Return False

            End If
            dr.Read()
            Code.supp_name = dr.GetValue(1)
            Code.conn.Close()
            Return True
        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Function

    Public Function checkloc(ByVal Ent_Val As String)
        Try

            Dim dr As SqlClient.SqlDataReader
            Dim com As SqlClient.SqlCommand
            Code.connect()
            Dim str As String = "select * from cost_center where code=@code"

            com = New SqlClient.SqlCommand(str, Code.conn)
            com.Parameters.AddWithValue("@code", If(Ent_Val, ""))
            dr = com.ExecuteReader
            If Not dr.HasRows Then
                Code.conn.Close()
                Return False

            End If
            dr.Read()
            ' select * is read by position, so the second column of cost_center becomes the name;
            ' this depends on the table's column order. checkINVloc and checkGL read their tables
            ' the same way.
            Code.supp_name = dr.GetValue(1)
            Code.conn.Close()
            Return True
        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Function
    Public Function checkINVloc(ByVal Ent_Val As String)
        Try

            Dim dr As SqlClient.SqlDataReader
            Dim com As SqlClient.SqlCommand
            Code.connect()
            Dim str As String = "select * from SC_LOC where code=@code"

            com = New SqlClient.SqlCommand(str, Code.conn)
            com.Parameters.AddWithValue("@code", If(Ent_Val, ""))
            dr = com.ExecuteReader
            If Not dr.HasRows Then
                Code.conn.Close()
                Return False

            End If
            dr.Read()
            Code.supp_name = dr.GetValue(1)
            Code.conn.Close()
            Return True
        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Function
    Public Function checkGL(ByVal Ent_Val As String)
        Try

            Dim dr As SqlClient.SqlDataReader
            Dim com As SqlClient.SqlCommand
            Code.connect()
            Dim str As String = "select * from POST_CODE where code=@code"

            com = New SqlClient.SqlCommand(str, Code.conn)
            com.Parameters.AddWithValue("@code", If(Ent_Val, ""))
            dr = com.ExecuteReader
            If Not dr.HasRows Then
                Code.conn.Close()
                Return False

            End If
            dr.Read()
            Code.supp_name = dr.GetValue(1)
            Code.conn.Close()
            Return True
        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Unlike the other checks, this one uses its own connection, disposed by the Using blocks, and
    ''' never touches Code.conn. Blank input returns False without a query, and the code is trimmed
    ''' before the lookup. A row whose supp_name is NULL counts as not found. Any exception shows a
    ''' message prefixed with the method name and returns False.
    ''' </summary>
    Public Function checkcus(ByVal Ent_Val As String) As Boolean
        Dim FN As String = "checkcus"

        Try
            If String.IsNullOrWhiteSpace(Ent_Val) Then
                Return False
            End If

            Using cn As SqlClient.SqlConnection = Code.GetConnection(60)

                If cn Is Nothing Then
                    Return False
                End If

                Dim cmdstr As String = "SELECT TOP 1 supp_name FROM cust_master WHERE code=@code"

                Using cmd As New SqlClient.SqlCommand(cmdstr, cn)
                    ' A CommandTimeout of 0 lets the query wait with no time limit.
                    cmd.CommandTimeout = 0
                    cmd.Parameters.Add("@code", SqlDbType.VarChar, 50).Value = Ent_Val.Trim()

                    Dim result As Object = cmd.ExecuteScalar()

                    If result Is Nothing OrElse result Is DBNull.Value Then
                        Return False
                    End If

                    Code.supp_name = Convert.ToString(result)
                    Return True
                End Using
            End Using

        Catch ex As Exception
            Code.MsgBox(FN & " " & ex.Message, Nothing, Nothing, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
            Return False
        End Try
    End Function

    Public Function checkitem(ByVal Ent_Val As String)
        Try

            Dim dr As SqlClient.SqlDataReader
            Dim com As SqlClient.SqlCommand
            Code.connect()
            ' Reads DESCR rather than a column by position, so the item description becomes
            ' Code.supp_name.
            Dim str As String = "select DESCR from sc_mast where code=@code"

            com = New SqlClient.SqlCommand(str, Code.conn)
            com.Parameters.AddWithValue("@code", If(Ent_Val, ""))
            dr = com.ExecuteReader
            If Not dr.HasRows Then
                Code.conn.Close()
                Return False

            End If
            dr.Read()
            Code.supp_name = dr.GetValue(0)
            Code.conn.Close()
            Return True
        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Function

    Public Function checkcurr(ByVal Ent_Val As String)
        Try

            Dim dr As SqlClient.SqlDataReader
            Dim com As SqlClient.SqlCommand
            Code.connect()
            Dim str As String = "select * from curr_master where code=@code"

            com = New SqlClient.SqlCommand(str, Code.conn)
            com.Parameters.AddWithValue("@code", If(Ent_Val, ""))
            dr = com.ExecuteReader
            If Not dr.HasRows Then
                Code.conn.Close()
                Return False

            End If
            dr.Read()
            ' The fifth column of curr_master, by position, becomes Code.supp_name.
            Code.supp_name = dr.GetValue(4)
            Code.conn.Close()
            Return True
        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Gets the next number for type from the code_ref stored procedure through an output
    ''' parameter, then formats it by type. For example, 42 becomes "000042" for PCN, Barcode and
    ''' BI, and becomes "SO/000042" for a type "SO" that is not one of the special cases. The output
    ''' value can still be read after Code.conn is closed.
    ''' </summary>
    Public Function Auto_Generate(ByVal type As String)
        Try
            'Generating code
            Code.connect()
            Dim cmdstr As String = "code_ref"
            Dim cmd As New SqlClient.SqlCommand(cmdstr, Code.conn)
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("@code", "")
            ' @code must be sized and marked Output before the call, or the procedure's value
            ' would not come back; it holds at most 10 characters.
            cmd.Parameters(0).SqlDbType = SqlDbType.VarChar
            cmd.Parameters(0).Size = 10
            cmd.Parameters(0).Direction = ParameterDirection.Output
            cmd.Parameters.AddWithValue("@type", type)
            cmd.ExecuteNonQuery()
            Code.conn.Close()
            If type = "PCN" Or type = "Barcode" Or type = "BI" Then
                Return Format(CInt(cmd.Parameters(0).Value), "000000")
            ElseIf type = "IM" Then
                ' دمج الكود
                Dim Ask_Code_Formate As String
                Ask_Code_Formate = Code.get_system_parameter_value("Ask Code Formate")

                If Ask_Code_Formate <> "" Then
                    Dim obc As Object
                    obc = cmd.Parameters(0).Value
                    ' The parameter text is placed in front of a four-digit pattern, so a value
                    ' "IT" turns 42 into "IT0042"; numbers with more than four digits keep all
                    ' their digits.
                    Return Format(CInt(obc), Ask_Code_Formate + "0000")
                Else

                    Return Format(CInt(cmd.Parameters(0).Value), "000000")
                End If
            Else
                Return type & "/" & Format(CInt(cmd.Parameters(0).Value), "000000")
            End If

        Catch x As SqlClient.SqlException
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Function
    ''' <summary>
    ''' Clears TextBox, ComboBox and CheckBox controls found exactly one level inside each control
    ''' on the form. Controls placed directly on the form, or nested deeper, are left as they are.
    ''' </summary>
    Public Sub ClearForm(ByVal pform As Form)
        Dim i As Integer
        Dim j As Integer

        For i = 0 To pform.Controls.Count - 1
            Dim cntrl As New Control
            cntrl = pform.Controls(i)
            For j = 0 To cntrl.Controls.Count - 1
                Dim Cntrl_type As String
                Cntrl_type = cntrl.Controls(j).Name
                If TypeOf cntrl.Controls(j) Is TextBox Then
                    CType(cntrl.Controls(j), TextBox).Text = ""
                End If
                If TypeOf cntrl.Controls(j) Is ComboBox Then
                    CType(cntrl.Controls(j), ComboBox).Text = ""
                End If
                If TypeOf cntrl.Controls(j) Is CheckBox Then
                    CType(cntrl.Controls(j), CheckBox).Checked = False
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Disables DataGridViews and the controls named Button16 and Button1 among frm's direct
    ''' children. Those two names are cast to Button, so they must be Buttons; any exception is
    ''' shown as a message. The ToolStrip overload below applies the same rule to the ToolStrip's
    ''' Controls collection.
    ''' </summary>
    Public Sub lockitems(ByVal frm As NewPanel)
        Try
            Dim i As Integer
            Dim cntrl As New Control
            For i = 0 To frm.Controls.Count - 1
                cntrl = frm.Controls(i)
                If TypeOf cntrl Is DataGridView Then
                    CType(cntrl, DataGridView).Enabled = False
                End If
                If cntrl.Name = "Button16" Then
                    CType(cntrl, Button).Enabled = False
                End If
                If cntrl.Name = "Button1" Then
                    CType(cntrl, Button).Enabled = False
                End If
            Next

        Catch x As Exception
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    Public Sub lockitems(ByVal frm As ToolStrip)
        Try
            Dim i As Integer
            Dim cntrl As New Control
            For i = 0 To frm.Controls.Count - 1
                cntrl = frm.Controls(i)
                If TypeOf cntrl Is DataGridView Then
                    CType(cntrl, DataGridView).Enabled = False
                End If
                If cntrl.Name = "Button16" Then
                    CType(cntrl, Button).Enabled = False
                End If
                If cntrl.Name = "Button1" Then
                    CType(cntrl, Button).Enabled = False
                End If


            Next

        Catch x As Exception
            Code.MsgBox(x.Message, "error", MsgBoxStyle.OkOnly, MsgBoxStyle.Critical, MsgBoxStyle.OkOnly)
        End Try
    End Sub
    ''' <summary>
    ''' A TabControl's Controls are its TabPages, so this clears the TextBox, ComboBox and CheckBox
    ''' controls placed directly on each page.
    ''' </summary>
    Public Sub ClearTAB(ByVal pform As TabControl)
        Dim i As Integer
        Dim j As Integer

        For i = 0 To pform.Controls.Count - 1
            Dim cntrl As New Control
            cntrl = pform.Controls(i)
            For j = 0 To cntrl.Controls.Count - 1
                Dim Cntrl_type As String
                Cntrl_type = cntrl.Controls(j).Name
                If TypeOf cntrl.Controls(j) Is TextBox Then
                    CType(cntrl.Controls(j), TextBox).Text = ""
                End If
                If TypeOf cntrl.Controls(j) Is ComboBox Then
                    CType(cntrl.Controls(j), ComboBox).Text = ""
                End If
                If TypeOf cntrl.Controls(j) Is CheckBox Then
                    CType(cntrl.Controls(j), CheckBox).Checked = False
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Clears controls one level inside each container on the page; PictureBox images are set to
    ''' Nothing as well.
    ''' </summary>
    Public Sub ClearTABPAGE(ByVal pform As TabPage)
        Dim i As Integer
        Dim j As Integer

        For i = 0 To pform.Controls.Count - 1
            Dim cntrl As New Control
            cntrl = pform.Controls(i)
            For j = 0 To cntrl.Controls.Count - 1
                Dim Cntrl_type As String
                Cntrl_type = cntrl.Controls(j).Name
                If TypeOf cntrl.Controls(j) Is TextBox Then
                    CType(cntrl.Controls(j), TextBox).Text = ""
                End If
                If TypeOf cntrl.Controls(j) Is ComboBox Then
                    CType(cntrl.Controls(j), ComboBox).Text = ""
                End If
                If TypeOf cntrl.Controls(j) Is CheckBox Then
                    CType(cntrl.Controls(j), CheckBox).Checked = False
                End If
                If TypeOf cntrl.Controls(j) Is PictureBox Then
                    CType(cntrl.Controls(j), PictureBox).Image = Nothing

                End If


            Next
        Next
    End Sub
    Public Sub gridSELECTROW(ByVal grid As DataGridView, ByVal ROWTRN As Integer)
        ' ROWTRN is the record's trn: the grid row holding it is scrolled to and selected.
        For Each row As DataGridViewRow In grid.Rows
            ' Every row whose trn cell matches is selected, and the grid ends up scrolled to the
            ' last match. Rows selected earlier are not cleared, and the grid needs a column named
            ' "trn".
            If row.Cells("trn").Value = ROWTRN Then
                grid.FirstDisplayedScrollingRowIndex = row.Index
                row.Selected = True
            End If
        Next
    End Sub
    ''' <summary>
    ''' Only an upper-case "Y" gives True; "y", "" and any other text give False.
    ''' </summary>
    Public Function setcheck(ByVal val As String)
        If val = "Y" Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Records the copy through the copyrecord stored procedure for this user and form, confirms
    ''' with a message, then enables btn. If the procedure throws, neither the message nor the
    ''' enabling happens.
    ''' </summary>
    Public Sub copyrecord(ByVal doc_ref As String, ByVal user_id As String, ByVal btn As ToolStripButton, ByVal FRM As String)
        Code.connect()
        Dim cmdstr As String = "copyrecord"
        Dim cmd As New SqlClient.SqlCommand(cmdstr, Code.conn)
        cmd.CommandType = CommandType.StoredProcedure
        cmd.Parameters.AddWithValue("@doc_Ref", doc_ref)
        cmd.Parameters.AddWithValue("@user_id", user_id)
        cmd.Parameters.AddWithValue("@FRM", FRM)
        cmd.ExecuteNonQuery()
        Code.conn.Close()
        Code.MsgBox("Record Copied Successfully", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
        btn.Enabled = True
    End Sub
    ''' <summary>
    ''' Removes this user's copytbl rows for the form, so pastcount finds nothing to paste
    ''' afterwards.
    ''' </summary>
    Public Sub DELETERECORD(ByVal user_id As String, ByVal FRM As String)

        Code.connect()
        Dim cmdstr As String = ("delete from copytbl where user_id=@user_id and frm=@frm")

        Dim cmd As New SqlClient.SqlCommand(cmdstr, Code.conn)
        cmd.Parameters.AddWithValue("@user_id", If(user_id, ""))
        cmd.Parameters.AddWithValue("@frm", If(FRM, ""))

        cmd.ExecuteNonQuery()
        Code.conn.Close()
    End Sub
    ''' <summary>
    ''' False with a message when nothing has been copied for this form and user. Otherwise asks for
    ''' confirmation and returns True only on Yes. By then pastcount has filled VDOC_REF, so the
    ''' caller can read the reference to paste.
    ''' </summary>
    Public Function PASTRECORD(ByVal user_id As String, ByVal FRM As String) As Boolean


        If pastcount(FRM, user_id) = False Then
            Code.MsgBox("Sorry There No Record To Paste", Nothing, Nothing, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly)
            Return False
        End If
        If Code.MsgBox("Are You Sure That You Want Past Last Copied Record?", "Past Record", MsgBoxStyle.YesNo, MsgBoxStyle.Exclamation, MsgBoxStyle.OkOnly) = MsgBoxResult.Yes Then
            Return True

        Else

        End If
    End Function
    ''' <summary>
    ''' True when copytbl has a copied record for this form and user, and VDOC_REF then takes the
    ''' DOC_REF of the first row read.
    ''' </summary>
    Public Function pastcount(ByVal FM As String, ByVal user_id As String)
        Dim cmdstr As String = ("select DOC_REF from copytbl where FRM=@frm and user_id=@user_id")

        Dim cmd As New SqlClient.SqlCommand(cmdstr, Code.GetConnection(60))
        cmd.Parameters.AddWithValue("@frm", If(FM, ""))
        cmd.Parameters.AddWithValue("@user_id", If(user_id, ""))
        Dim dr As SqlClient.SqlDataReader = cmd.ExecuteReader


        If dr.HasRows Then
            dr.Read()

            VDOC_REF = dr.GetValue(0)

            Code.conn.Close()
            Return True

        Else
            Code.conn.Close()
            Return False
        End If
    End Function

End Class
