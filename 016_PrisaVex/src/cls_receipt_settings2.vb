' Holds receipt page settings, a paper size and four margins, as serializable auto-properties
' whose Category and Description attributes group and label them for property-browsing tools.
Imports System.ComponentModel
Imports System.Drawing.Printing

<Serializable>
Public Class cls_receipt_settings2

    <Category("Global"), Description("Default Width [75,3276 mm!]")>
    Public Property PeperSize As Size

    <Category("Global"), Description("Default Value [.075mm!]")>
    Public Property Global_Left_Margin As Single = 0.075
    <Category("Global"), Description("Default Value [.075mm!]")>
    Public Property Global_Right_Margin As Single = 0.075
    <Category("Global"), Description("Default Value [.075mm!]")>
    Public Property Global_Top_Margin As Single = 0.075
    <Category("Global"), Description("Default Value [.075mm!]")>
    Public Property Global_Bottom_Margin As Single = 0.075


End Class
