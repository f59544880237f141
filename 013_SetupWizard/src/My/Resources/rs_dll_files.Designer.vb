Option Strict On
Option Explicit On
Option Infer Off

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, used for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class rs_dll_files
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Setup_Wizard.rs_dll_files", GetType(rs_dll_files).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property AxShockwaveFlashObjects() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("AxShockwaveFlashObjects", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property BarcodeConfigurations() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("BarcodeConfigurations", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property BH_CIO_Smartcard_Data() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("BH_CIO_Smartcard_Data", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property BH_CIO_Smartcard_Data_Lookup() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("BH_CIO_Smartcard_Data_Lookup", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property BH_CIO_Smartcard_Extension() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("BH_CIO_Smartcard_Extension", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property BH_CIO_Smartcard_IDCardManager() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("BH_CIO_Smartcard_IDCardManager", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property BH_CIO_Smartcard_PCSC() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("BH_CIO_Smartcard_PCSC", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property BouncyCastle_Crypto() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("BouncyCastle_Crypto", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property CSJ2K_NET35() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("CSJ2K_NET35", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property DeviceInfo() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("DeviceInfo", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property DocumentFormat_OpenXml() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("DocumentFormat_OpenXml", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property DocumentFormat_OpenXml_Framework() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("DocumentFormat_OpenXml_Framework", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property SolviLorCheckBox() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("SolviLorCheckBox", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property SolviLorConnections() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("SolviLorConnections", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property SolviLorConsole() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("SolviLorConsole", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property SolviLorCPRReader() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("SolviLorCPRReader", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property SolviLorDatabaseManager() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("SolviLorDatabaseManager", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property SolviLorEventViewer() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("SolviLorEventViewer", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property LanriDex() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("LanriDex", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property SolviLorMaxCloud() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("SolviLorMaxCloud", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property SolviLorMaxCloudService() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("SolviLorMaxCloudService", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property ObmeVik() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("ObmeVik", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property SolviLorPrint() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("SolviLorPrint", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property SolviLorPrintingService() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("SolviLorPrintingService", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property SolviLorService() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("SolviLorService", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property SolviLorSmsConfigurations() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("SolviLorSmsConfigurations", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property SolveRel() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("SolveRel", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property SolviLorTaxManager() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("SolviLorTaxManager", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property SolviLorTreeViewList() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("SolviLorTreeViewList", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property FendaVex() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("FendaVex", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property FendaVexService() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("FendaVexService", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property log4net() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("log4net", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property Max_Backup_Devices() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Max_Backup_Devices", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property Max_Barcode_Printing() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Max_Barcode_Printing", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property MaxBarcode() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("MaxBarcode", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property MaxCon() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("MaxCon", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property maxmail() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("maxmail", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property MaxMaintainDatabase() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("MaxMaintainDatabase", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property MaxSecurity() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("MaxSecurity", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property PrisaVex() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("PrisaVex", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property MaxTP() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("MaxTP", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property Microsoft_SqlServer_Express_Smo() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Microsoft_SqlServer_Express_Smo", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property Microsoft_Win32_Primitives() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Microsoft_Win32_Primitives", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property MPKCalendar() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("MPKCalendar", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property Newtonsoft_Json() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Newtonsoft_Json", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property MelvaNo() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("MelvaNo", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property PCSC() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("PCSC", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property PCSC_Iso7816() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("PCSC_Iso7816", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property Print_Jewelery_Barcode_Ver2() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Print_Jewelery_Barcode_Ver2", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property ShockwaveFlashObjects() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("ShockwaveFlashObjects", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property stdole() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("stdole", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property SumatraPDF() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("SumatraPDF", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property syslic() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("syslic", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property System_Buffers() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("System_Buffers", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property System_IO_Compression() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("System_IO_Compression", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property System_Numerics_Vectors() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("System_Numerics_Vectors", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property System_Runtime_InteropServices_RuntimeInformation() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("System_Runtime_InteropServices_RuntimeInformation", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property TreeListView() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("TreeListView", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property wkhtmltoimage() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("wkhtmltoimage", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property wkhtmltopdf() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("wkhtmltopdf", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property zxing() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("zxing", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend Shared ReadOnly Property zxing_presentation() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("zxing_presentation", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
    End Class
End Namespace
