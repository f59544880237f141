' Holds the state of the template designer form: a dock panel with its theme and docked contents,
' two timers, validation counts, the current LabelTemplate with a dirty flag, Boolean guard flags,
' and the canvas context menu items. Option Strict On forbids implicit narrowing conversions and
' late binding throughout the class.
Option Strict On
Option Explicit On

Imports System.Drawing.Printing
Imports System.Windows.Forms.ListView
Imports BarcodeTemplate.Core.Data
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Printing
Imports BarcodeTemplate.Core.Serialization
Imports BarcodeTemplate.Core.Services
Imports BarcodeTemplate.Core.Validation
Imports BarcodeTemplate.Data.Repositories
Imports BarcodeTemplate.Data.SqlServer
Imports BarcodeTemplate.Designer.WinForms.Controls
Imports BarcodeTemplate.Designer.WinForms.Dialogs
Imports WeifenLuo.WinFormsUI.Docking

Namespace Forms
    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
    Partial Public Class FrmTemplateDesigner
        Inherits Form

        ''' <summary>
        ''' Starts as False, since no initializer is given.
        ''' </summary>
        Private _sqlSaveEnabled As Boolean
        ''' <summary>
        ''' Declared Const, so changing the 220 needs a rebuild; no runtime setting can alter it.
        ''' </summary>
        Private Const LiveValidationDelayMilliseconds As Integer = 220
        Private Const SideDocumentTabClosePadding As Integer = 7
        Private Const SideDocumentTabCloseGlyphMaxSize As Integer = 11
        Private _autoSaveTimer As Timer
        Private _liveValidationTimer As Timer
        Private _sideTabsMenu As ContextMenuStrip
        Private _dockPanel As DockPanel
        Private _dockTheme As VS2015BlueTheme
        Private _designerDockContent As DockContent
        Private _toolboxDockContent As DockContent
        Private _dockUiInitialized As Boolean
        Private _activeInspectorTab As TabPage
        Private _liveValidationPending As Boolean
        Private _validationStateKnown As Boolean
        ''' <summary>
        ''' Both counts start at 0, which alone reads the same as a clean result;
        ''' _validationStateKnown, False by default, is the Boolean kept beside them.
        ''' </summary>
        Private _lastValidationErrorCount As Integer
        Private _lastValidationWarningCount As Integer
        ''' <summary>
        ''' Nothing until a template is assigned, so any use before then must tolerate a null
        ''' reference.
        ''' </summary>
        Private _template As LabelTemplate
        Private _dirty As Boolean
        Private _updatingZoomCombo As Boolean
        Private _updatingLayerList As Boolean
        Private _pendingLayerSelectionSync As Boolean
        Private _layerListVersion As Integer
        Private _updatingSampleControls As Boolean
        Private _updatingQuickControls As Boolean
        Private _restoringHistory As Boolean

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

        ''' <summary>
        ''' WithEvents lets handlers attach to these items through Handles clauses; assigning a new
        ''' instance to any of these fields moves those handlers to the new object.
        ''' </summary>
        Friend WithEvents canvasContextMenu As ContextMenuStrip
        Friend WithEvents mnuCanvasCopy As ToolStripMenuItem
        Friend WithEvents mnuCanvasPaste As ToolStripMenuItem
        Friend WithEvents mnuCanvasDuplicate As ToolStripMenuItem
        Friend WithEvents mnuCanvasDelete As ToolStripMenuItem
        Friend WithEvents mnuCanvasSepClipboard As ToolStripSeparator
        Friend WithEvents mnuCanvasForward As ToolStripMenuItem
        Friend WithEvents mnuCanvasBackward As ToolStripMenuItem
        Friend WithEvents mnuCanvasSepArrange As ToolStripSeparator
        Friend WithEvents mnuCanvasLock As ToolStripMenuItem
        Friend WithEvents mnuCanvasVisible As ToolStripMenuItem
        Friend WithEvents mnuCanvasSepTools As ToolStripSeparator
        Friend WithEvents mnuCanvasTemplateSettings As ToolStripMenuItem
    End Class
End Namespace
