' Holds layout settings for a group header and its items (fonts, colors, alignment, image size and
' grid dimensions) and converts them to and from XML text. Its properties carry Category,
' DefaultValue and TypeConverter attributes for a property grid. XmlSerializer writes the public
' fields and the read/write properties not marked XmlIgnore. Colors, alignments and font styles
' live in plain public fields, as "R,G,B" strings and integers, and are exposed through XmlIgnore
' properties that convert on every get and set. SerializeShortcut and DeserializeShortcut wrap
' XmlSerializer, log failures, and fall back to empty text or a default instance.
Imports GreenTechEventViewer
Imports System.ComponentModel
Imports System.IO
Imports System.Xml.Serialization

<Serializable()>
Public Class cl_shortcut
    ''' <summary>
    ''' The private fields reach the XML only through their public properties, while the public
    ''' fields below are written directly under their own names.
    ''' </summary>
    Private _sortby As String
    Private groupid As Integer = 0
    Private grpname As String = "GroupName"
    ''' <summary>
    ''' Holds a StringAlignment as an Integer; 1 is StringAlignment.Center, which matches the
    ''' DefaultValue on GroupNameAlignment.
    ''' </summary>
    Public groupnameallign As Integer = 1
    Private grpFntName As String = "Tahoma"
    Private grpfntsize As Single = 15
    ''' <summary>
    ''' Colors are stored as "R,G,B" text. These public fields, not the Color properties, are what
    ''' the XML holds.
    ''' </summary>
    Public grpbackclr As String = "255,255,255"
    Public grpfntcolor As String = "0,0,0"
    ''' <summary>
    ''' 0 is FontStyle.Regular; values combine as FontStyle flags, so 3 would be Bold plus Italic.
    ''' </summary>
    Public groupfntstyle As Integer = 0
    '--------------------------------------------------
    Private itemFntName As String = "Tahoma"
    Private itemfntsize As Single = 15
    Public itemfntcolor As String = "0,0,0"
    Public itembackclr As String = "255,255,255"
    Public itemfntstyle As Integer = 0
    Public txtallign As Integer = 1
    '---------------------------------------------------
    Private displayitemname As Boolean = True
    Private displaybarcode As Boolean = False
    Private displaybarcode_unit As Boolean = False
    Private displayitemimage As Boolean = False
    Public itemimgsize As Integer = 0
    Public columncount As Integer = 4
    Public rowcount As Integer = 4

    ''' <summary>
    ''' XmlSerializer needs a public parameterless constructor to create the object while
    ''' deserializing, and the field initializers supply every default.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Only ID is set; every other setting keeps its initializer default.
    ''' </summary>
    Public Sub New(ID_ As Integer)

        ID = ID_
    End Sub
    <Category("Groups")>
    Public Property SortBy() As String
        Get
            Return _sortby
        End Get
        Set(ByVal value As String)
            _sortby = value
        End Set
    End Property
    <CategoryAttribute("Groups")>
    Public Property ID() As Integer
        Get
            Return groupid
        End Get
        Set(ByVal value As Integer)
            groupid = value
        End Set
    End Property
    <Category("Groups")>
    Public Property GroupName() As String
        Get
            Return grpname
        End Get
        Set(ByVal value As String)
            grpname = value
        End Set
    End Property

    ' Serialize group name alignment (Integer) but expose StringAlignment to the designer.
    <Category("Groups")>
    <DefaultValue(GetType(StringAlignment), "Center")>
    <Xml.Serialization.XmlIgnore()>
    Public Property GroupNameAlignment() As StringAlignment
        Get
            ' Casting an integer to the enum does not check its range, so a stored value outside
            ' StringAlignment comes back as that raw number rather than failing.
            Return CType(groupnameallign, StringAlignment)
        End Get
        Set(ByVal value As StringAlignment)
            groupnameallign = CInt(value)
        End Set
    End Property

    ''' <summary>
    ''' FontNameConverter gives a property grid a drop-down of installed font family names.
    ''' </summary>
    <Category("Groups")>
    <TypeConverter(GetType(FontConverter.FontNameConverter))>
    <DefaultValue("Tahoma")>
    Public Property GroupFontName() As String
        Get
            Return grpFntName
        End Get
        Set(ByVal value As String)
            grpFntName = value
        End Set
    End Property

    ''' <summary>
    ''' XmlSerializer omits a member whose value equals its DefaultValue. On reading, the field
    ''' initializer restores 15, so the value still round-trips as long as the attribute and the
    ''' initializer agree.
    ''' </summary>
    <Category("Groups")>
    <DefaultValue(15.0F)>
    Public Property GroupFontSize() As Single
        Get
            Return grpfntsize
        End Get
        Set(ByVal value As Single)
            grpfntsize = value
        End Set
    End Property

    ' Serialized as string "R,G,B"; expose as Drawing.Color
    <Category("Groups")>
    <Xml.Serialization.XmlIgnore()>
    Public Property GroupBackColor() As Drawing.Color
        Get
            ' Every read goes through Set_Color, so a malformed stored string shows as black
            ' instead of throwing.
            Return Set_Color(grpbackclr)
        End Get
        Set(ByVal value As Drawing.Color)
            ' Every write goes through Get_Color, which keeps only R, G and B, so any alpha set
            ' here is lost.
            grpbackclr = Get_Color(value)
        End Set
    End Property

    <Category("Groups")>
    <Xml.Serialization.XmlIgnore()>
    Public Property GroupFontColor() As Drawing.Color
        Get
            Return Set_Color(grpfntcolor)
        End Get
        Set(ByVal value As Drawing.Color)
            grpfntcolor = Get_Color(value)
        End Set
    End Property

    ' Serialize font style (Integer) but expose FontStyle to the designer.
    <Category("Groups")>
    <DefaultValue(GetType(FontStyle), "Regular")>
    <Xml.Serialization.XmlIgnore()>
    Public Property GroupFontStyle() As FontStyle
        Get
            Return CType(groupfntstyle, FontStyle)
        End Get
        Set(ByVal value As FontStyle)
            groupfntstyle = CInt(value)
        End Set
    End Property

    ' Item font name (browsable Font name)
    <Category("Items")>
    <TypeConverter(GetType(FontConverter.FontNameConverter))>
    <DefaultValue("Tahoma")>
    Public Property ItemFontName() As String
        Get
            Return itemFntName
        End Get
        Set(ByVal value As String)
            itemFntName = value
        End Set
    End Property

    <Category("Items")>
    <DefaultValue(15.0F)>
    Public Property ItemFontSize() As Single
        Get
            Return itemfntsize
        End Get
        Set(ByVal value As Single)
            itemfntsize = value
        End Set
    End Property

    ' Serialize item colors but expose proper Color to Designer
    <Category("Items")>
    <Xml.Serialization.XmlIgnore()>
    Public Property ItemFontColor() As Drawing.Color
        Get
            Return Set_Color(itemfntcolor)
        End Get
        Set(ByVal value As Drawing.Color)
            itemfntcolor = Get_Color(value)
        End Set
    End Property

    <Category("Items")>
    <Xml.Serialization.XmlIgnore()>
    Public Property ItemsBackColor() As Drawing.Color
        Get
            Return Set_Color(itembackclr)
        End Get
        Set(ByVal value As Drawing.Color)
            itembackclr = Get_Color(value)
        End Set
    End Property

    ' Serialize item font style (Integer) but expose FontStyle to Designer.
    <Category("Items")>
    <DefaultValue(GetType(FontStyle), "Regular")>
    <Xml.Serialization.XmlIgnore()>
    Public Property ItemsFontStyle() As FontStyle
        Get
            Return CType(itemfntstyle, FontStyle)
        End Get
        Set(ByVal value As FontStyle)
            itemfntstyle = CInt(value)
        End Set
    End Property

    ' Serialize text allignment (Integer) but expose StringAlignment to Designer.
    <Category("Items")>
    <DefaultValue(GetType(StringAlignment), "Center")>
    <Xml.Serialization.XmlIgnore()>
    Public Property ItemNameAlignment() As StringAlignment
        Get
            Return CType(txtallign, StringAlignment)
        End Get
        Set(ByVal value As StringAlignment)
            txtallign = CInt(value)
        End Set
    End Property
    <Category("Items")>
    <DefaultValue(True)>
    Public Property Display_Item_Name() As Boolean
        Get
            Return displayitemname
        End Get
        Set(ByVal value As Boolean)
            displayitemname = value
        End Set
    End Property

    <Category("Items")>
    <DefaultValue(False)>
    Public Property Display_barcode() As Boolean
        Get
            Return displaybarcode
        End Get
        Set(ByVal value As Boolean)
            displaybarcode = value
        End Set
    End Property
    <Category("Items")>
    <DefaultValue(False)>
    Public Property Display_Barcode_Unit() As Boolean
        Get
            Return displaybarcode_unit
        End Get
        Set(ByVal value As Boolean)
            displaybarcode_unit = value
        End Set
    End Property
    <Category("Items")>
    <DefaultValue(False)>
    Public Property Display_Item_Image() As Boolean
        Get
            Return displayitemimage
        End Get
        Set(ByVal value As Boolean)
            displayitemimage = value
        End Set
    End Property
    ''' <summary>
    ''' 0 matches the itemimgsize initializer, so the default size is left out of the XML.
    ''' </summary>
    <Category("Items")>
    <DefaultValue(0)>
    Public Property ItemsImageSize() As Integer
        Get
            Return itemimgsize
        End Get
        Set(ByVal value As Integer)
            itemimgsize = value
        End Set
    End Property
    <Category("Items")>
    <DefaultValue(4)>
    Public Property ItemsColumnsCount() As Integer
        Get
            Return columncount
        End Get
        Set(ByVal value As Integer)
            columncount = value
        End Set
    End Property
    <Category("Items")>
    <DefaultValue(4)>
    Public Property ItemsRowsCount() As Integer
        Get
            Return rowcount
        End Get
        Set(ByVal value As Integer)
            rowcount = value
        End Set
    End Property
    ''' <summary>
    ''' Parses "R,G,B" or "A,R,G,B" into a Color. "255,255,255" gives opaque white, and
    ''' "128,255,0,0" gives red at alpha 128. Blank text or any other part count returns black. A
    ''' non-numeric part makes CInt throw, and a part outside 0 to 255 makes FromArgb throw; both
    ''' are caught and return black.
    ''' </summary>
    Private Function Set_Color(ByVal vl As String) As Color
        If String.IsNullOrWhiteSpace(vl) Then Return Color.FromArgb(0, 0, 0)
        Dim cv As String() = vl.Split(","c)
        Try

            Select Case cv.Length
                Case = 3
                    Return Color.FromArgb(CInt(cv(0).Trim), CInt(cv(1).Trim), CInt(cv(2).Trim))
                Case = 4
                    Return Color.FromArgb(CInt(cv(0).Trim), CInt(cv(1).Trim), CInt(cv(2).Trim), CInt(cv(3).Trim))
                Case Else
                    Return Color.FromArgb(0, 0, 0)
            End Select
        Catch
            Return Color.FromArgb(0, 0, 0)
        End Try
    End Function
    ''' <summary>
    ''' Writes the color as "R,G,B", so Color.Red becomes "255,0,0"; alpha is dropped, and reading
    ''' the text back with Set_Color gives an opaque color.
    ''' </summary>
    Private Function Get_Color(ByVal c As Color) As String
        Return c.R & "," & c.G & "," & c.B
    End Function
    ''' <summary>
    ''' Returns the XML text of model, or an empty string when model is Nothing or serialization
    ''' throws. Failures are logged first, and callers such as ResolveGroupCodeCore treat the empty
    ''' string as no style.
    ''' </summary>
    Public Shared Function SerializeShortcut(model As cl_shortcut) As String
        If model Is Nothing Then Return String.Empty
        Try
            Dim xs As New XmlSerializer(GetType(cl_shortcut))
            Using sw As New StringWriter()
                xs.Serialize(sw, model)
                Return sw.ToString()
            End Using
        Catch ex As Exception
            GreenTechEvent.Message("SerializeShortcut cl_shortcut: " & ex.Message, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Blank or unreadable XML yields a fresh instance with default settings, so callers get usable
    ''' settings instead of an exception. Elements missing from the XML leave their fields at the
    ''' initializer defaults.
    ''' </summary>
    Public Shared Function DeserializeShortcut(xml As String) As cl_shortcut
        If String.IsNullOrWhiteSpace(xml) Then Return New cl_shortcut()
        Try
            Dim xs As New XmlSerializer(GetType(cl_shortcut))
            Using sr As New StringReader(xml)
                Return CType(xs.Deserialize(sr), cl_shortcut)
            End Using
        Catch ex As Exception
            GreenTechEvent.Message("DeserializeShortcut cl_shortcut: " & ex.Message, EventLogEntryType.Error, System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.FullName)
            Return New cl_shortcut()
        End Try
    End Function

End Class
Public Class InventoryGlobal
End Class
