' Converts LabelTemplate objects to and from XML text for the ITemplateSerializer contract, using
' the framework XmlSerializer over in-memory string writers and readers, so Deserialize accepts
' the text that Serialize returns.
Imports System.IO
Imports System.Xml.Serialization
Imports BarcodeTemplate.Core.Models

Namespace Serialization

    Public Class XmlTemplateSerializer
        Implements ITemplateSerializer

        Public Function Serialize(template As LabelTemplate) As String Implements ITemplateSerializer.Serialize

            If template Is Nothing Then
                Throw New ArgumentNullException(NameOf(template))
            End If

            Dim serializer As New XmlSerializer(GetType(LabelTemplate))

            ' Writing to a StringWriter yields the XML as a .NET string, including its
            ' declaration, rather than as bytes.
            Using writer As New StringWriter()
                serializer.Serialize(writer, template)
                Return writer.ToString()
            End Using

        End Function

        Public Function Deserialize(xml As String) As LabelTemplate Implements ITemplateSerializer.Deserialize

            ' Blank input is rejected here, before any parsing; malformed XML instead fails inside
            ' XmlSerializer.Deserialize.
            If String.IsNullOrWhiteSpace(xml) Then
                Throw New ArgumentException("Template XML is required.", NameOf(xml))
            End If

            Dim serializer As New XmlSerializer(GetType(LabelTemplate))

            Using reader As New StringReader(xml)
                Return CType(serializer.Deserialize(reader), LabelTemplate)
            End Using

        End Function

    End Class

End Namespace
