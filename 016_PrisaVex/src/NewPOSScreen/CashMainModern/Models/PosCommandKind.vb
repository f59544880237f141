' Commands the cash screen can dispatch. None is the zero value, so an unset field of this type
' reads as no command.
Namespace NewPOSScreen.CashMainModern.Models
    Public Enum PosCommandKind
        None
        PayBill
        Quantity
        UnitPrice
        NetPrice
        Customer
        ItemSearch
        OrderMode
        Modifiers
        ReturnBill
        Reprint
        BillNotes
        HoldBill
        UnholdBill
        VoidLine
    End Enum
End Namespace
