''' <summary>
''' Two POS layouts, with Retail as zero, so an unassigned POSLayoutMode variable defaults to
''' Retail.
''' </summary>
Public Enum POSLayoutMode
Retail = 0
Restaurant = 1
End Enum
