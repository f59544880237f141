' Holds one bill line: item identity, pricing, tax, void, complimentary and return details. The
' constructor uses reflection to give null reference-type properties fresh instances. Qty,
' UnitPrice, Discount, NetPrice and VatAmt raise ValueChanged only when a value really changes,
' and TaxHeaderId raises TaxHeaderChanged. Display texts combine the item name, the entries in
' Modifires whose SubTranId equals this line's TranId, and the note. FromJson, ToJson and Clone
' all go through Newtonsoft JSON, so a clone is built by the same constructor and the same
' serialization rules.
Imports Newtonsoft.Json

Public Class BillTransaction

    Public Sub New()
        Try
            '///////////////////////////////////////////
            Dim t = Me.GetType()
            For Each p In t.GetProperties(Reflection.BindingFlags.Instance Or
                                          Reflection.BindingFlags.Public)
                ' skip read-only props
                If Not p.CanWrite Then Continue For
                ' Among the properties shown, strings have no parameterless constructor and are
                ' left Nothing. That makes Modifires the only one this loop actually fills.
                Dim pt = p.PropertyType
                ' skip value types; they already have defaults
                If pt.IsValueType Then Continue For
                ' skip anything already instantiated (e.g., initialized elsewhere)
                If p.GetValue(Me) IsNot Nothing Then Continue For
                ' If it's a List(Of T), instantiate directly for speed
                If pt.IsGenericType AndAlso
               pt.GetGenericTypeDefinition() Is GetType(List(Of )) Then
                    ' Modifires becomes an empty List(Of PackageItem). The name builders then pass
                    ' their Nothing check and loop zero times.
                    Dim inst = Activator.CreateInstance(pt)
                    p.SetValue(Me, inst)
                    Continue For
                End If
                ' If it has an accessible parameterless ctor, create it
                Dim ctor = pt.GetConstructor(Type.EmptyTypes)
                ' Types without a public parameterless constructor get Nothing from GetConstructor
                ' and keep a null value.
                If ctor IsNot Nothing Then
                    Dim inst = Activator.CreateInstance(pt)
                    p.SetValue(Me, inst)
                End If
                ' else: leave null (we respect that you treat null == zero)
            Next

            '///////////////////////////////////////////
        Catch ex As Exception
            ' A failure only shows a message. Construction still finishes, keeping whatever
            ' properties were set before the exception.
            MsgBox("BillTransaction.New init failed: " & ex.Message, MsgBoxStyle.Critical)

        End Try
    End Sub

    Public Property SN As Integer
    Public Property BillNo As String

    ''' <summary>
    ''' This is an alias with no storage of its own: reading or writing docRef uses BillNo. JSON
    ''' therefore carries the same value under both names, and deserializing either key sets the
    ''' same field.
    ''' </summary>
    Public Property docRef As String
        Get
            Return BillNo
        End Get
        Set(value As String)
            BillNo = value
        End Set
    End Property

    Public Property TranId As Integer
    Public Property ItemCode As String
    Public Property VatMode As String
    Public Property vatCategory As String

    Public Property TaxPercentage As Decimal
    Public Property TaxList As String

    Public Property TaxValues As String


    Public Property TaxEnName As String
    Public Property TaxArName As String

    Public Property ReturnFrom As String
    Public Property BatchRef As String
    Public Property Gross As Decimal
    Public Property Unit As String


    <System.ComponentModel.Description("Transaction Status (SA = Sales, SR = Return, CR = Return, V = Void)")>
    Public Property TranType As String
    Public Property voidReason As String
    Public Property voidTime As Date
    Public Property voidUserID As String
    Public Property voidUserName As String
    Public Property voidPosId As String
    Public Property voidShiftID As String
    Public Property Serial As String
    Public Property SalesRep As String
    Public Property SalesMan As String
    Public Property RepPerc As Decimal
    Public Property ItemType As String ' Ingredient - Kit - Packages
    Public Property SubTranId As Integer ' for every quantity of the SOld Item item
    Public Property Factor As Decimal
    Public Property FactorPrice As Decimal
    Public Property Cost As Decimal
    Public Property CommissionAmt As Decimal
    Public Property PromotionDocRef As String
    Public Property TotalPrice As Decimal 'Sales price

    Public Property PackageGroupName As String
    'Item_AR_NAME
    <JsonProperty("ItemArName")>
    Dim _itemArName As String
    <JsonIgnore>
    Public Property ItemArName As String
        Get
            ' Falls back to the English name when the Arabic one is blank. JSON output stores
            ' the stored Arabic value under ItemArName, so a clone or a round trip keeps it
            ' blank.
            Return If(String.IsNullOrWhiteSpace(_itemArName), ItemEnName, _itemArName)
        End Get
        Set(value As String)
            _itemArName = value


        End Set
    End Property
    'Item_EN_Name
    Public Property ItemEnName As String
    Public Property itemNote As String
    Public Property enUnitName As String
    Public Property arUnitName As String
    Public Property Leasing As Boolean

    Public Property BookRef As String
    Public Property Barcode As String

    Public Property userID As String
    Public Property userName As String

    Public Property isOldRecord As Boolean
    Public Property isUpdated As Boolean
    Public Property Promoted As Boolean

    Public Property roundingAmt As Double
    Public Property PrinterPath As String
    Public Property isPrinted As Integer

    Public Property stampdatetime As Date
    Public Property proDate As System.Nullable(Of DateTime)
    Public Property expDate As System.Nullable(Of DateTime) 'for Meat
    Public Property fromDocType As String
    Public Property fromDocRef As String
    Public Property fromTranID As Integer 'GL06..............

    Public Property modifireEn As String
    Public Property modifireAr As String

    ''' <summary>A complimentary line: its whole value is given away for the reason recorded here.</summary>
    Public Property IsComplimentary As Boolean
    Public Property ComplimentaryReasonCode As String
    Public Property ComplimentaryReasonEnName As String
    Public Property ComplimentaryReasonArName As String
    Public Property ComplimentaryReasonDescription As String
    Public Property ComplimentaryOriginalUnitPrice As Decimal
    Public Property ComplimentaryOriginalGrossAmount As Decimal
    Public Property ComplimentaryAmount As Decimal
    Public Property ComplimentaryApprovedUserId As String
    Public Property ComplimentaryApprovedDateTime As Date?
    Public Property ComplimentaryStatus As String
    ''' <summary>A return line whose quantity is locked to the whole invoiced quantity.</summary>
    Public Property ReturnRequiresFullInvoice As Boolean

    ''' <summary>
    ''' ItemArName here goes through its getter, so a blank Arabic name prints as the English name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return $"SN={SN}, BillNo={BillNo}, TranId={TranId}, ItemCode={ItemCode}, Qty={Qty}, UnitPrice={UnitPrice}, NetPrice={NetPrice}, Gross={Gross}, TotalPrice={TotalPrice}, VatAmt={VatAmt}, VatMode={VatMode}, , ItemEnName={ItemEnName} ,ItemArName={ItemArName}"
    End Function

    ''' <summary>
    ''' Blank or whitespace input returns Nothing instead of throwing. Malformed JSON is not caught
    ''' here, so the JsonConvert exception reaches the caller.
    ''' </summary>
    Public Shared Function FromJson(json As String) As BillTransaction
        If String.IsNullOrWhiteSpace(json) Then Return Nothing
        Return JsonConvert.DeserializeObject(Of BillTransaction)(json)
    End Function

    ''' <summary>
    ''' Newtonsoft also writes the public read-only properties, such as DiscountPercentage and the
    ''' display names. Their getters run during serialization and can show their own error boxes. On
    ''' deserialization those values are ignored because they have no setters.
    ''' </summary>
    Public Function ToJson(Optional indented As Boolean = False) As String
        Return JsonConvert.SerializeObject(Me, If(indented, Formatting.Indented, Formatting.None))
    End Function

    ''  Raise events if needed
    '--------------------
    Public Event ValueChanged(sender As BillTransaction, field As String, oldValue As Decimal, newValue As Decimal)
    Public Event TaxHeaderChanged(sender As BillTransaction, oldTaxId As Integer, newTaxId As Integer)

    ''' <summary>
    ''' Assigning the value a property already holds raises nothing. The field name is passed in
    ''' lower case, e.g. "qty" or "unitprice".
    ''' </summary>
    Private Sub RaiseVal(field As String, oldV As Decimal, newV As Decimal)
        If oldV <> newV Then
            RaiseEvent ValueChanged(Me, field, oldV, newV)


        End If
    End Sub

    Public Property Qty As Decimal
        Get
            Return _qty
        End Get
        Set(value As Decimal)
            ' The old value is captured before the field is overwritten. The field is updated
            ' before the event fires, so a handler reading Qty sees the new value.
            Dim oldV = _qty
            _qty = value
            RaiseVal("qty", oldV, value)
        End Set
    End Property
    Private _qty As Decimal
    Public Property UnitPrice As Decimal
        Get
            Return _unitPrice
        End Get
        Set(value As Decimal)
            Dim oldV = _unitPrice
            _unitPrice = value
            RaiseVal("unitprice", oldV, value)
        End Set
    End Property
    Private _unitPrice As Decimal
    Public Property Discount As Decimal
        Get
            Return _discount
        End Get
        Set(value As Decimal)
            Dim oldV = _discount
            _discount = value
            RaiseVal("discount", oldV, value)
        End Set
    End Property
    Private _discount As Decimal
    Public Property NetPrice As Decimal
        Get
            Return _netPrice
        End Get
        Set(value As Decimal)
            Dim oldV = _netPrice
            _netPrice = value
            RaiseVal("netprice", oldV, value)
        End Set
    End Property
    Private _netPrice As Decimal

    Public Property VatAmt As Decimal
        Get
            Return _vatAmt
        End Get
        Set(value As Decimal)
            Dim oldV = _vatAmt
            _vatAmt = value
            RaiseVal("vatamt", oldV, value)
        End Set
    End Property
    Private _vatAmt As Decimal


    ''' <summary>
    ''' Discount is a share of Qty times UnitPrice. Example: Qty 2, UnitPrice 50, Discount 10 gives
    ''' 10 / 100 * 100 = 10.00. If Qty or UnitPrice is zero or negative, the result is 0 and no
    ''' division happens.
    ''' </summary>
    Public ReadOnly Property DiscountPercentage As Double
        Get
            Try
                Dim netSales = 0.0

                If Me.UnitPrice > 0 And Me.Qty > 0 Then
                    netSales = CDbl(Me.Qty * Me.UnitPrice)
                    Return Math.Round(CDbl(Me.Discount) / netSales * 100, 2)

                End If

                Return 0.0
            Catch ex As Exception
                MsgBox("DiscountPercentage: " & ex.Message, MsgBoxStyle.Critical, "DiscountPercentage")
                Return 0.0
            End Try
        End Get
    End Property

    Private _taxHeaderId As Integer
    ''' <summary>
    ''' The event fires only on a real change, after the field already holds the new id, and passes
    ''' the previous id as oldTaxId.
    ''' </summary>
    Public Property TaxHeaderId As Integer
        Get
            Return _taxHeaderId
        End Get
        Set(value As Integer)
            If _taxHeaderId <> value Then
                Dim old = _taxHeaderId
                _taxHeaderId = value
                RaiseEvent TaxHeaderChanged(Me, old, value)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Lines are built in order: item name, then one bullet per modifier whose SubTranId equals
    ''' TranId, then the note. TrimEnd drops the final newline. Example: "Burger", modifier
    ''' "Cheese", note "no onion" gives three lines, with "  • Cheese" in the middle. Unlike
    ''' BuildDisplayName, it uses no modifireEn prefix and no "Note:" label.
    ''' </summary>
    Public ReadOnly Property TransactionEnName As String
        Get
            Try
                ' Build parent + modifiers + note in EN
                Dim sb As New System.Text.StringBuilder(64)

                If Not String.IsNullOrWhiteSpace(ItemEnName) Then
                    sb.AppendLine(ItemEnName.Trim())
                End If

                If Modifires IsNot Nothing Then
                    ' A Nothing entry in Modifires throws inside this filter. Control then goes to
                    ' the Catch, which returns only the item name.
                    For Each m In Modifires.Where(Function(x) x.SubTranId = Me.TranId)
                        If String.IsNullOrWhiteSpace(m.ItemEnName) Then Continue For
                        Dim modPrefix As String = m.ItemEnName
                        sb.AppendLine("  • " & (modPrefix).Trim())
                    Next
                End If

                If Not String.IsNullOrWhiteSpace(itemNote) Then
                    sb.AppendLine(itemNote.Trim())
                End If

                Return sb.ToString().TrimEnd()
            Catch ex As Exception
                MsgBox("GetDisplayName: " & ex.Message, MsgBoxStyle.Critical, "GetDisplayName")
                Return If(ItemEnName, String.Empty)
            End Try
        End Get
    End Property
    ''' <summary>
    ''' The parent line uses ItemArName, which falls back to ItemEnName. An item with only an
    ''' English name therefore still gets a first line. Modifier lines use each PackageItem's
    ''' ItemArName as that class supplies it.
    ''' </summary>
    Public ReadOnly Property TransactionArName As String
        Get
            Try
                ' Build parent + modifiers + note in AR
                Dim sb As New System.Text.StringBuilder(64)

                If Not String.IsNullOrWhiteSpace(ItemArName) Then
                    sb.AppendLine(ItemArName.Trim())
                End If

                If Modifires IsNot Nothing Then
                    For Each m In Modifires.Where(Function(x) x.SubTranId = Me.TranId)
                        If String.IsNullOrWhiteSpace(m.ItemArName) Then Continue For
                        Dim modPrefix As String = m.ItemArName
                        sb.AppendLine("  • " & (modPrefix).Trim())
                    Next
                End If

                If Not String.IsNullOrWhiteSpace(itemNote) Then
                    sb.AppendLine(itemNote.Trim())
                End If

                Return sb.ToString().TrimEnd()
            Catch ex As Exception
                MsgBox("TransactionArName: " & ex.Message, MsgBoxStyle.Critical, "TransactionArName")
                Return If(ItemArName, String.Empty)
            End Try
        End Get
    End Property


    ''' <summary>
    ''' The list can hold modifiers for several lines. Every name builder keeps only the entries
    ''' whose SubTranId equals this line's TranId.
    ''' </summary>
    Public Property Modifires As List(Of PackageItem)

    Public ReadOnly Property GetDisplayEnName As String
        Get
            Return BuildDisplayName(Language.English)
        End Get
    End Property

    Public ReadOnly Property GetDisplayArName As String
        Get
            Return BuildDisplayName(Language.Arabic)
        End Get
    End Property

    ''' <summary>
    ''' Unlike the Transaction*Name properties, this skips Nothing entries and puts the modifier
    ''' prefix before each modifier name. Example: prefix "Extra" and name "Cheese" give "  • Extra
    ''' Cheese". A Nothing prefix gives " Cheese", and Trim turns that into "Cheese".
    ''' </summary>
    Private Function BuildDisplayName(languag As Language) As String
        Try
            Dim sb As New System.Text.StringBuilder(96)

            Dim parentName As String = If(languag = Language.Arabic, ItemArName, ItemEnName)
            If Not String.IsNullOrWhiteSpace(parentName) Then sb.AppendLine(parentName.Trim())

            If Me.Modifires IsNot Nothing AndAlso Me.Modifires.Count > 0 Then
                For Each m In Me.Modifires
                    If m Is Nothing OrElse m.SubTranId <> Me.TranId Then Continue For

                    Dim modName As String = If(languag = Language.Arabic, m.ItemArName, m.ItemEnName)
                    If String.IsNullOrWhiteSpace(modName) Then Continue For

                    Dim modPrefix As String = If(languag = Language.Arabic, m.modifireAr, m.modifireEn)

                    sb.AppendLine("  • " & (modPrefix & " " & modName).Trim())
                Next
            End If

            If Not String.IsNullOrWhiteSpace(itemNote) Then
                ' Here the note is indented and labelled, so it reads as part of the item block.
                sb.AppendLine("  Note: " & itemNote.Trim())
            End If

            Return sb.ToString().TrimEnd()
        Catch ex As Exception
            MsgBox("BuildDisplayName failed: " & ex.Message, MsgBoxStyle.Critical, "BillTransaction.Clone")
            ' On failure, only the parent name in the requested language is returned, or "" when
            ' that name is Nothing.
            Return If(languag = Language.Arabic, If(ItemArName, ""), If(ItemEnName, ""))
        End Try
    End Function

    ''' <summary>
    ''' The copy is deep for everything serialized, including new PackageItem objects in Modifires.
    ''' The constructor runs again during deserialization. Event handlers are not serialized, so the
    ''' clone starts with no subscribers.
    ''' </summary>
    Public Function Clone() As BillTransaction
        Try
            Dim json = JsonConvert.SerializeObject(Me)
            Return JsonConvert.DeserializeObject(Of BillTransaction)(json)
        Catch ex As Exception
            MsgBox("BillTransaction.Clone: " & ex.Message, MsgBoxStyle.Critical, "BillTransaction.Clone")
            ' On failure the caller receives Nothing and must check for it.
            Return Nothing
        End Try
    End Function
    '-----------------------------------------------------
End Class
