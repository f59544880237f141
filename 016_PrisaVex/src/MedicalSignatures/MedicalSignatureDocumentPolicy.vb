' Rejects HTML medical documents that are empty, larger than 4 MiB in UTF-8, or contain scripts,
' embedded frames, form controls, event handlers or external resource references. Checks run in a
' fixed order: emptiness and size raise INVALID_DOCUMENT, and the pattern checks raise
' UNSAFE_DOCUMENT. After the blanket patterns pass, each resource attribute value is checked
' individually against an allow-list of fragment links and base64 image data URIs.
Imports System.Text
Imports System.Text.RegularExpressions

Namespace MedicalSignatures
Public NotInheritable Class MedicalSignatureDocumentPolicy
  ''' <summary>
  ''' The limit is measured in UTF-8 bytes, not characters, so multi-byte text reaches it sooner.
  ''' </summary>
  Private Const MaximumDocumentBytes As Integer = 4 * 1024 * 1024
  Private Shared ReadOnly ActiveContentPattern As New Regex(
    "javascript\s*:|expression\s*\(|@import|url\s*\(\s*['""]?\s*(?:https?:)?//|http-equiv\s*=\s*['""]?\s*refresh",
    RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant)
  Private Shared ReadOnly ForbiddenTagPattern As New Regex(
    "<\s*(?:script|iframe|object|embed|form|input|button|textarea|select|link|base|video|audio|source)\b",
    RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant)
  Private Shared ReadOnly DangerousAttributePattern As New Regex(
    "\s(?:on[a-z0-9_-]+|srcdoc)\s*=",
    RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant)
  ''' <summary>
  ''' The value is captured in one of three groups depending on quoting. The attribute name must
  ''' follow whitespace.
  ''' </summary>
  Private Shared ReadOnly ResourceAttributePattern As New Regex(
    "\s(?<name>src|srcset|href|xlink:href)\s*=\s*(?:""(?<double>[^""]*)""|'(?<single>[^']*)'|(?<plain>[^\s>]+))",
    RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant)
  ''' <summary>
  ''' Only base64 data URIs for these four image types match. Line breaks are allowed inside the
  ''' payload.
  ''' </summary>
  Private Shared ReadOnly AllowedImageDataPattern As New Regex(
    "^data:image/(?:png|jpeg|gif|webp);base64,[A-Za-z0-9+/=\r\n]+$",
    RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant)

  Private Sub New()
  End Sub

  Public Shared Sub Validate(html As String)
    If String.IsNullOrWhiteSpace(html) Then
      Throw New MedicalSignatureDocumentException("INVALID_DOCUMENT", "The medical document is empty.")
    End If
    If Encoding.UTF8.GetByteCount(html) > MaximumDocumentBytes Then
      Throw New MedicalSignatureDocumentException("INVALID_DOCUMENT", "The medical document is too large. Reduce embedded images or template content.")
    End If
    If ActiveContentPattern.IsMatch(html) OrElse ForbiddenTagPattern.IsMatch(html) OrElse DangerousAttributePattern.IsMatch(html) Then
      Throw New MedicalSignatureDocumentException("UNSAFE_DOCUMENT", "The medical document template contains unsupported active or external content. Review it in HTML Template Manager.")
    End If

    ' Every src, href or xlink:href value must be an in-page fragment or a base64 PNG, JPEG, GIF
    ' or WebP data URI, and every srcset candidate must be such a data URI. Relative paths and
    ' absolute URLs are both rejected.
    For Each match As Match In ResourceAttributePattern.Matches(html)
      ' An empty quoted value such as src="" leaves every group empty, so target is empty and
      ' falls through to the rejection below.
      Dim target = FirstValue(match.Groups("double").Value, match.Groups("single").Value, match.Groups("plain").Value).Trim()
      If match.Groups("name").Value.Equals("srcset", StringComparison.OrdinalIgnoreCase) Then
        If IsAllowedSrcset(target) Then Continue For
      ElseIf target.StartsWith("#", StringComparison.Ordinal) OrElse AllowedImageDataPattern.IsMatch(target) Then
        Continue For
      End If
      Throw New MedicalSignatureDocumentException("UNSAFE_DOCUMENT", "The medical document template contains an unsupported link or image. Use an embedded PNG, JPEG, GIF, or WebP image.")
    Next
  End Sub

  Private Shared Function IsAllowedSrcset(value As String) As Boolean
    Dim hasImage = False
    ' Candidates are split on whitespace. "data:image/png;base64,AAAA 1x,
    ' data:image/png;base64,BBBB 2x" yields two images and the descriptors "1x," and "2x". The
    ' descriptors are trimmed of commas and skipped.
    For Each token In value.Split(New Char() {" "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
      Dim candidate = token.TrimEnd(","c)
      If candidate.Length = 0 OrElse Regex.IsMatch(candidate, "^\d+(?:\.\d+)?[wx]$") Then Continue For
      If Not AllowedImageDataPattern.IsMatch(candidate) Then Return False
      hasImage = True
    Next
    ' A srcset made only of descriptors, or an empty one, returns False because no image was seen.
    Return hasImage
  End Function

  ''' <summary>
  ''' Returns the first non-empty argument, or an empty string when all are empty.
  ''' </summary>
  Private Shared Function FirstValue(ParamArray values As String()) As String
    For Each item In values
      If Not String.IsNullOrEmpty(item) Then Return item
    Next
    Return String.Empty
  End Function
End Class
End Namespace
