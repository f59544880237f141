' Enumerations for customer display settings and runtime state, marked as data contracts so they
' serialize by member name. Each member also has a fixed number, so reordering the declarations
' does not change the integer values.
Imports System.Runtime.Serialization

<DataContract>
Public Enum CustomerDisplayType
	<EnumMember> None = 0
	<EnumMember> SerialPole = 1
	<EnumMember> EscPos = 2
	<EnumMember> NetworkTcp = 3
	<EnumMember> SecondScreen = 4
	<EnumMember> OposLineDisplay = 5
	<EnumMember> GenericPrinter = 6
End Enum

<DataContract>
Public Enum DisplayConnectionState
	<EnumMember> Disconnected = 0
	<EnumMember> Connecting = 1
	<EnumMember> Connected = 2
	<EnumMember> ErrorState = 3
	<EnumMember> Retrying = 4
End Enum

<DataContract>
Public Enum DisplayValidationSeverity
	<EnumMember> Info = 0
	<EnumMember> Warning = 1
	<EnumMember> [Error] = 2
End Enum

<DataContract>
Public Enum DisplayTextDirection
	<EnumMember> LeftToRight = 0
	<EnumMember> RightToLeft = 1
End Enum

''' <summary>
''' Chooses how an item frame arranges product, quantity, price, line total and bill total.
''' </summary>
<DataContract>
Public Enum VfdItemTemplateType
	<EnumMember> ProductUnitPriceBillTotal = 0
	<EnumMember> ProductQuantityPriceBillTotal = 1
	<EnumMember> ProductLineTotalBillTotal = 2
	<EnumMember> QuantityProductUnitPriceBillTotal = 3
	<EnumMember> ProductBillTotalOnly = 4
	<EnumMember> Custom = 5
End Enum

<DataContract>
Public Enum VfdProductOverflowMode
	<EnumMember> TruncateEnd = 0
	<EnumMember> TruncateStart = 1
End Enum
