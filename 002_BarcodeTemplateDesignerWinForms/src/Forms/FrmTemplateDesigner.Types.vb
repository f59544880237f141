' Declares private helper types nested in the designer form: a tag object that pairs a label
' element with an integer version, and an enumeration of arrange commands.
Imports BarcodeTemplate.Core
Imports BarcodeTemplate.Core.Models
Imports BarcodeTemplate.Core.Elements
Imports BarcodeTemplate.Designer.WinForms.Controls
Imports BarcodeTemplate.Designer.WinForms.Rendering
Imports BarcodeTemplate.Printing
Imports BarcodeTemplate.Data.SqlServer
Imports BarcodeTemplate.Core.Localization
Imports WeifenLuo.WinFormsUI.Docking
Imports System.ComponentModel
Namespace Forms
Partial Public Class FrmTemplateDesigner
    Inherits Form

    ''' <summary>
    ''' Both properties are auto-implemented and writable, so the values given to the constructor
    ''' can later be replaced.
    ''' </summary>
    Private NotInheritable Class LayerListRowTag

        Public Sub New(ByVal layerElement As LabelElement, ByVal layerVersion As Integer)
            Me.Element = layerElement
            Me.Version = layerVersion
        End Sub

        Public Property Element As LabelElement

        Public Property Version As Integer

    End Class

    ''' <summary>
    ''' Six members align edges or centres, while the last two match a size rather than a position.
    ''' </summary>
    Private Enum ArrangeCommand
        AlignLeft
        AlignRight
        AlignTop
        AlignBottom
        AlignHorizontalCenter
        AlignVerticalCenter
        SameWidth
        SameHeight
    End Enum

#Region "Designer components"

#End Region
End Class
End Namespace
