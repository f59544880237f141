' Shows a modal help dialog explaining credit notes and starts copying from an invoice through the
' usr_sales1 control; ClientAddress below is a plain property holder for one customer address. The
' note handler builds a right-to-left label, makes it the dialog's only content, waits for the
' dialog to close, then disposes the dialog and the label's font. The invoice handler tags the
' clicked button and passes that tag to usr_sales1.
Partial Public Class frm_credit_note_deleted
    Inherits MyFrmStyle

    Private Sub btn_note_Click(sender As Object, e As EventArgs) Handles btn_note.Click
        Dim frmInfo As New frmInfo
        Dim ControlPan As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True}
        frmInfo.AutoSize = True
        ' The label sizes itself to its text and frmInfo is set to AutoSize, so the dialog grows
        ' to fit the text.
        Dim infoLabel As New Label With {
.AutoSize = True,
.TextAlign = ContentAlignment.TopLeft,
.BackColor = Color.White,
.RightToLeft = RightToLeft.Yes,
.Padding = New Padding(15),
.Margin = New Padding(15),
.Font = New Font("Tahoma", 10),
.Text = "ما هو إشعار دائن (Credit Note)؟

إشعار دائن هو مستند يصدره البائع للعميل عندما يتم تصحيح أو تعديل فاتورة سابقة، مما يقلل من المبلغ المستحق.
يُستخدم في الحالات التي يحدث فيها تغيير في قيمة الفاتورة بعد إصدارها.

الحالات التي يتم فيها استخدام إشعار دائن (Credit Note):

1. إرجاع البضائع – عندما يقوم العميل بإرجاع السلع إلى البائع بسبب عيب في المنتج أو عدم تطابق مع الطلب.
   مثال: عميل يعيد هاتفًا محمولًا به عيب في التصنيع، فيصدر البائع إشعارًا دائنًا بقيمة الهاتف.

2. تصحيح الفواتير – عند وجود خطأ في الفاتورة الأصلية، مثل احتساب مبلغ زائد أو خطأ في الكمية.
   مثال: شركة أصدرت فاتورة بمبلغ 1000 دولار بدلاً من 900 دولار، فيتم إصدار إشعار دائن بـ 100 دولار لتصحيح الخطأ.

3. إلغاء الصفقة – إذا تم إلغاء عملية البيع بعد إصدار الفاتورة وقبل الدفع.
   مثال: عميل طلب منتجًا ثم ألغى الطلب قبل الشحن، فيصدر البائع إشعارًا دائنًا لاسترجاع المبلغ.

4. تقديم خصومات أو تعويضات – في حالة منح العميل خصمًا بعد إصدار الفاتورة الأصلية.
   مثال: شركة تقدم خصمًا بقيمة 5% على طلبية كبيرة بعد الاتفاق مع العميل، فيتم إصدار إشعار دائن بالمبلغ المخفض.

5. تعديل الضرائب – عند الحاجة إلى تعديل مبلغ الضريبة المحسوبة على فاتورة سابقة.
   مثال: إذا تم فرض ضريبة أعلى من النسبة المقررة، فيتم إصدار إشعار دائن بتصحيح الضريبة.

🔹 إشعار دائن يستخدم عادة لتعديل الرصيد في الحسابات، وليس لاسترداد نقدي مباشر، ويستخدم لإجراء مقاصة مع فواتير مستقبلية أو استرداد مبالغ للعميل."
}
        ' Clearing first leaves the label as the dialog's only control.
        frmInfo.Controls.Clear()
        frmInfo.Controls.Add(infoLabel)
        ' ShowDialog blocks until the user closes the dialog, so the disposal below runs only
        ' afterwards.
        frmInfo.ShowDialog()
        ' The font is taken before the dialog is disposed, so it can still be released after the
        ' dialog and its label are gone.
        Dim infoFont As Font = infoLabel.Font
        frmInfo.Dispose()
        infoFont.Dispose()
    End Sub

    Private Sub btn_find_invoice_Click(sender As Object, e As EventArgs) Handles btn_find_invoice.Click
        ' Because sender is typed Object, this tag assignment is late-bound; every click
        ' overwrites the tag with "AnyIN" and passes that value to ProcessCopyFrom.
        sender.tag = "AnyIN"
        usr_sales1.ProcessCopyFrom(sender.tag)
    End Sub

    Private Sub txt_lpo_TextChanged(sender As Object, e As EventArgs) Handles txt_lpo.TextChanged

    End Sub

    Private Sub Button9_Click_1()
    End Sub

End Class

''' <summary>
''' Each address part is an independent string with no validation, and nothing in this class keeps
''' FullAddress in step with the other parts.
''' </summary>
Public Class ClientAddress

    Public Property AddressCode As String
    Public Property CustCode As String
    Public Property City As String
    Public Property Block As String
    Public Property Road As String
    Public Property Building As String
    Public Property Flat As String
    Public Property Floor As String
    Public Property Note As String
    Public Property FullAddress As String

    Public Property LocLi As String
    Public Property LocIt As String

    Public Property GoogleMapAddress As String
    Public Property AddressName As String
End Class
