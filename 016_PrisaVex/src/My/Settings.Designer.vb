Option Strict On
Option Explicit On

Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.14.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property barcode_sticker_size() As Global.System.Drawing.Size
            Get
                Return CType(Me("barcode_sticker_size"),Global.System.Drawing.Size)
            End Get
            Set
                Me("barcode_sticker_size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property packing_sticker_size() As Global.System.Drawing.Size
            Get
                Return CType(Me("packing_sticker_size"),Global.System.Drawing.Size)
            End Get
            Set
                Me("packing_sticker_size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>  _
        Public Property packing_item_size() As Global.System.Drawing.Size
            Get
                Return CType(Me("packing_item_size"),Global.System.Drawing.Size)
            End Get
            Set
                Me("packing_item_size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property PosSummarySalesReportHasSavedSelection() As Boolean
            Get
                Return CType(Me("PosSummarySalesReportHasSavedSelection"),Boolean)
            End Get
            Set
                Me("PosSummarySalesReportHasSavedSelection") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property PosSummarySalesReportBranchCode() As String
            Get
                Return CType(Me("PosSummarySalesReportBranchCode"),String)
            End Get
            Set
                Me("PosSummarySalesReportBranchCode") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Thermal")>  _
        Public Property PosSummarySalesReportPaperSize() As String
            Get
                Return CType(Me("PosSummarySalesReportPaperSize"),String)
            End Get
            Set
                Me("PosSummarySalesReportPaperSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property PosSummarySalesReportIncludeOverview() As Boolean
            Get
                Return CType(Me("PosSummarySalesReportIncludeOverview"),Boolean)
            End Get
            Set
                Me("PosSummarySalesReportIncludeOverview") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property PosSummarySalesReportIncludeSummary() As Boolean
            Get
                Return CType(Me("PosSummarySalesReportIncludeSummary"),Boolean)
            End Get
            Set
                Me("PosSummarySalesReportIncludeSummary") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property PosSummarySalesReportIncludePaymentSummary() As Boolean
            Get
                Return CType(Me("PosSummarySalesReportIncludePaymentSummary"),Boolean)
            End Get
            Set
                Me("PosSummarySalesReportIncludePaymentSummary") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property PosSummarySalesReportIncludePaymentDetails() As Boolean
            Get
                Return CType(Me("PosSummarySalesReportIncludePaymentDetails"),Boolean)
            End Get
            Set
                Me("PosSummarySalesReportIncludePaymentDetails") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property PosSummarySalesReportIncludeSalesDetails() As Boolean
            Get
                Return CType(Me("PosSummarySalesReportIncludeSalesDetails"),Boolean)
            End Get
            Set
                Me("PosSummarySalesReportIncludeSalesDetails") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property PosSummarySalesReportIncludeCashMovements() As Boolean
            Get
                Return CType(Me("PosSummarySalesReportIncludeCashMovements"),Boolean)
            End Get
            Set
                Me("PosSummarySalesReportIncludeCashMovements") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property PosSummarySalesReportIncludeCashMovementDetails() As Boolean
            Get
                Return CType(Me("PosSummarySalesReportIncludeCashMovementDetails"),Boolean)
            End Get
            Set
                Me("PosSummarySalesReportIncludeCashMovementDetails") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property PosSummarySalesReportIncludeCreditCollections() As Boolean
            Get
                Return CType(Me("PosSummarySalesReportIncludeCreditCollections"),Boolean)
            End Get
            Set
                Me("PosSummarySalesReportIncludeCreditCollections") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property PosSummarySalesReportIncludeCreditCollectionDetails() As Boolean
            Get
                Return CType(Me("PosSummarySalesReportIncludeCreditCollectionDetails"),Boolean)
            End Get
            Set
                Me("PosSummarySalesReportIncludeCreditCollectionDetails") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property PosSummarySalesReportIncludeInsurance() As Boolean
            Get
                Return CType(Me("PosSummarySalesReportIncludeInsurance"),Boolean)
            End Get
            Set
                Me("PosSummarySalesReportIncludeInsurance") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property PosSummarySalesReportIncludeInsuranceDetails() As Boolean
            Get
                Return CType(Me("PosSummarySalesReportIncludeInsuranceDetails"),Boolean)
            End Get
            Set
                Me("PosSummarySalesReportIncludeInsuranceDetails") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property PosSummarySalesReportIncludePromotions() As Boolean
            Get
                Return CType(Me("PosSummarySalesReportIncludePromotions"),Boolean)
            End Get
            Set
                Me("PosSummarySalesReportIncludePromotions") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property PosSummarySalesReportIncludePromotionDetails() As Boolean
            Get
                Return CType(Me("PosSummarySalesReportIncludePromotionDetails"),Boolean)
            End Get
            Set
                Me("PosSummarySalesReportIncludePromotionDetails") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property PosSummarySalesReportIncludeExpenses() As Boolean
            Get
                Return CType(Me("PosSummarySalesReportIncludeExpenses"),Boolean)
            End Get
            Set
                Me("PosSummarySalesReportIncludeExpenses") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property PosSummarySalesReportIncludeExpenseDetails() As Boolean
            Get
                Return CType(Me("PosSummarySalesReportIncludeExpenseDetails"),Boolean)
            End Get
            Set
                Me("PosSummarySalesReportIncludeExpenseDetails") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property PosSummarySalesReportIncludeCreditPending() As Boolean
            Get
                Return CType(Me("PosSummarySalesReportIncludeCreditPending"),Boolean)
            End Get
            Set
                Me("PosSummarySalesReportIncludeCreditPending") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property PosSummarySalesReportIncludeCreditPendingDetails() As Boolean
            Get
                Return CType(Me("PosSummarySalesReportIncludeCreditPendingDetails"),Boolean)
            End Get
            Set
                Me("PosSummarySalesReportIncludeCreditPendingDetails") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property PosSummarySalesReportIncludeItems() As Boolean
            Get
                Return CType(Me("PosSummarySalesReportIncludeItems"),Boolean)
            End Get
            Set
                Me("PosSummarySalesReportIncludeItems") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property PosSummarySalesReportIncludeGroups() As Boolean
            Get
                Return CType(Me("PosSummarySalesReportIncludeGroups"),Boolean)
            End Get
            Set
                Me("PosSummarySalesReportIncludeGroups") = value
            End Set
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("8.8.8.8")>  _
        Public ReadOnly Property InternetCheckHost() As String
            Get
                Return CType(Me("InternetCheckHost"),String)
            End Get
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("CHANGE_ME_PASSWORD")>  _
        Public ReadOnly Property SystemPagesPassword() As String
            Get
                Return CType(Me("SystemPagesPassword"),String)
            End Get
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.PrisaVex.My.MySettings
            Get
                Return Global.PrisaVex.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
