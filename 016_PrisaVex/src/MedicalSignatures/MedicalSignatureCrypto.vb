' Encrypts and signs payloads into a JSON envelope, and verifies and decrypts such envelopes, with
' keys derived from one master secret. Separate AES-256-GCM and HMAC-SHA256 keys come from Hkdf
' with different info labels. EncryptBytes binds version, context, key id, timestamp and nonce
' into the GCM associated data, then signs the canonical envelope plus context. DecryptBytes
' checks these in order: version and key id, clock skew, signature, IV and tag lengths, and
' finally the GCM tag. RequestSignature reuses the signing key for request headers, and
' ValidateInteropVector checks fixed inputs against stored outputs.
Imports System.Text
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Security.Cryptography
Imports Org.BouncyCastle.Crypto
Imports Org.BouncyCastle.Crypto.Engines
Imports Org.BouncyCastle.Crypto.Modes
Imports Org.BouncyCastle.Crypto.Parameters

Namespace MedicalSignatures
Public NotInheritable Class MedicalSignatureCrypto
  Public Const ProtocolVersion As String = "gt-mds-v1"
  Private Const HkdfSalt As String = "SolviLor.MedicalSignature.v1"

  Private Sub New()
  End Sub

  ''' <summary>
  ''' The payload is canonicalised first, so two JObjects with the same properties in a different
  ''' order encrypt identically for the same nonce and IV.
  ''' </summary>
  Public Shared Function EncryptJson(payload As JObject, masterSecret As String, keyId As String, context As String, timestamp As Long, nonceBytes As Byte(), ivBytes As Byte()) As JObject
    Dim bytes = Encoding.UTF8.GetBytes(CanonicalJson(payload))
    Return EncryptBytes(bytes, masterSecret, keyId, context, timestamp, nonceBytes, ivBytes)
  End Function

  Public Shared Function EncryptBytes(plaintext As Byte(), masterSecret As String, keyId As String, context As String, timestamp As Long, nonceBytes As Byte(), ivBytes As Byte()) As JObject
    ' The nonce must be exactly 16 bytes, which encodes to 22 base64url characters. The IV must be
    ' 12 bytes, the GCM IV size that ProcessGcm passes to BouncyCastle.
    If nonceBytes Is Nothing OrElse nonceBytes.Length <> 16 OrElse ivBytes Is Nothing OrElse ivBytes.Length <> 12 Then
      Throw New CryptographicException("Invalid encryption nonce or IV.")
    End If
    Dim nonce = Base64UrlEncode(nonceBytes)
    ' These same five fields, joined by LF, are rebuilt on decrypt from the caller's context and
    ' expected key id. A different context or key id therefore fails the GCM tag check.
    Dim aad = Encoding.UTF8.GetBytes(String.Join(vbLf, ProtocolVersion, context, keyId, timestamp.ToString(System.Globalization.CultureInfo.InvariantCulture), nonce))
    Dim encrypted = ProcessGcm(True, plaintext, Hkdf(masterSecret, "api-encryption"), ivBytes, aad, Nothing)
    ' ProcessGcm returns the ciphertext followed by the 16-byte tag. For a 10-byte plaintext,
    ' encrypted has 26 bytes, cipherLength is 10, and bytes 10–25 become the tag.
    Dim cipherLength = encrypted.Length - 16
    Dim ciphertext = New Byte(cipherLength - 1) {}
    Dim tag = New Byte(15) {}
    Buffer.BlockCopy(encrypted, 0, ciphertext, 0, cipherLength)
    Buffer.BlockCopy(encrypted, cipherLength, tag, 0, 16)
    Dim envelope As New JObject From {
      {"v", ProtocolVersion},
      {"kid", keyId},
      {"timestamp", timestamp},
      {"nonce", nonce},
      {"iv", Base64UrlEncode(ivBytes)},
      {"ciphertext", Base64UrlEncode(ciphertext)},
      {"tag", Base64UrlEncode(tag)}
    }
    ' The signature covers every envelope field except itself, plus the context. It is added last
    ' so DecryptBytes can remove it and recompute over the same canonical text.
    Dim signatureContext = CanonicalJson(envelope) & vbLf & context
    envelope("signature") = Base64UrlEncode(ComputeHmac(Hkdf(masterSecret, "api-signing"), Encoding.UTF8.GetBytes(signatureContext)))
    Return envelope
  End Function

  Public Shared Function DecryptJson(envelope As JObject, masterSecret As String, expectedKeyId As String, context As String, allowedClockSkewSeconds As Integer) As JObject
    Dim plaintext = DecryptBytes(envelope, masterSecret, expectedKeyId, context, allowedClockSkewSeconds)
    Return JObject.Parse(Encoding.UTF8.GetString(plaintext))
  End Function

  Public Shared Function DecryptBytes(envelope As JObject, masterSecret As String, expectedKeyId As String, context As String, allowedClockSkewSeconds As Integer) As Byte()
    ' Null or missing fields become empty strings through Convert.ToString. The key id is compared
    ' with FixedTimeEquals.
    If envelope Is Nothing OrElse Convert.ToString(envelope("v")) <> ProtocolVersion OrElse Not FixedTimeEquals(Convert.ToString(envelope("kid")), expectedKeyId) Then
      Throw New CryptographicException("Encrypted response version or key is invalid.")
    End If
    Dim timestamp = envelope.Value(Of Long)("timestamp")
    ' Passing Integer.MaxValue skips the freshness check entirely. Otherwise, with a skew of 300,
    ' a timestamp 301 seconds away from now in either direction is rejected.
    If allowedClockSkewSeconds < Integer.MaxValue AndAlso Math.Abs(UnixTimestamp() - timestamp) > allowedClockSkewSeconds Then
      Throw New CryptographicException("Encrypted response timestamp is outside the allowed window.")
    End If

    ' A deep clone is made so that removing "signature" does not alter the caller's envelope.
    Dim signedEnvelope As JObject = CType(envelope.DeepClone(), JObject)
    Dim signature = Base64UrlDecode(Convert.ToString(signedEnvelope("signature")))
    signedEnvelope.Remove("signature")
    Dim expectedSignature = ComputeHmac(Hkdf(masterSecret, "api-signing"), Encoding.UTF8.GetBytes(CanonicalJson(signedEnvelope) & vbLf & context))
    If Not FixedTimeEquals(signature, expectedSignature) Then Throw New CryptographicException("Encrypted response signature is invalid.")

    Dim iv = Base64UrlDecode(Convert.ToString(envelope("iv")))
    Dim tag = Base64UrlDecode(Convert.ToString(envelope("tag")))
    Dim ciphertext = Base64UrlDecode(Convert.ToString(envelope("ciphertext")))
    ' A 12-byte IV and a 16-byte tag decode from 16 and 22 base64url characters. The ciphertext
    ' length is left to GCM.
    If iv.Length <> 12 OrElse tag.Length <> 16 Then Throw New CryptographicException("Encrypted response IV or tag is invalid.")
    Dim nonce = Convert.ToString(envelope("nonce"))
    Dim aad = Encoding.UTF8.GetBytes(String.Join(vbLf, ProtocolVersion, context, expectedKeyId, timestamp.ToString(System.Globalization.CultureInfo.InvariantCulture), nonce))
    ' GCM authenticates the tag before returning plaintext, so tampered ciphertext or mismatched
    ' AAD throws from DoFinal.
    Return ProcessGcm(False, ciphertext, Hkdf(masterSecret, "api-encryption"), iv, aad, tag)
  End Function

  Public Shared Function RequestSignature(method As String, path As String, canonicalQuery As String, clientId As String, keyId As String, timestamp As Long, nonce As String, body As Byte(), masterSecret As String) As String
    ' The string to sign joins nine lines. The method is upper-cased, a null query becomes an
    ' empty line, and a null body is hashed as zero bytes.
    Dim stringToSign = String.Join(vbLf, ProtocolVersion, method.ToUpperInvariant(), path, If(canonicalQuery, String.Empty), clientId, keyId, timestamp.ToString(System.Globalization.CultureInfo.InvariantCulture), nonce, Sha256Hex(If(body, New Byte() {})))
    Return ToHex(ComputeHmac(Hkdf(masterSecret, "api-signing"), Encoding.UTF8.GetBytes(stringToSign)))
  End Function

  ''' <summary>
  ''' Object keys are sorted ordinally at every depth, while array element order is kept. The output
  ''' is compact JSON with no whitespace.
  ''' </summary>
  Public Shared Function CanonicalJson(token As JToken) As String
    Return JsonConvert.SerializeObject(SortToken(token), Formatting.None)
  End Function

  Public Shared Function Sha256(data As Byte()) As Byte()
    Using sha As System.Security.Cryptography.SHA256 = System.Security.Cryptography.SHA256.Create()
      Return sha.ComputeHash(If(data, New Byte() {}))
    End Using
  End Function

  Public Shared Function Sha256Hex(data As Byte()) As String
    Return ToHex(Sha256(data))
  End Function

  Public Shared Function Base64UrlEncode(bytes As Byte()) As String
    ' Padding is stripped, so 16 bytes, which is 24 standard Base64 characters ending in "==",
    ' become 22 characters.
    Return Convert.ToBase64String(bytes).TrimEnd("="c).Replace("+"c, "-"c).Replace("/"c, "_"c)
  End Function

  Public Shared Function Base64UrlDecode(value As String) As Byte()
    If value Is Nothing OrElse Not Regex.IsMatch(value, "^[A-Za-z0-9_-]*$") Then Throw New FormatException("Base64Url value is invalid.")
    Dim normalized = value.Replace("-"c, "+"c).Replace("_"c, "/"c)
    ' Padding is restored from the remainder: length 22 has remainder 2 and gets "==". Remainder 1
    ' can never come from whole bytes and is rejected.
    Select Case normalized.Length Mod 4
      Case 2 : normalized &= "=="
      Case 3 : normalized &= "="
      Case 1 : Throw New FormatException("Base64Url value is invalid.")
    End Select
    Return Convert.FromBase64String(normalized)
  End Function

  Public Shared Function RandomBytes(length As Integer) As Byte()
    ' A length of 0 gives an empty array.
    Dim bytes = New Byte(length - 1) {}
    Using generator As New System.Security.Cryptography.RNGCryptoServiceProvider()
      generator.GetBytes(bytes)
    End Using
    Return bytes
  End Function

  Public Shared Function UnixTimestamp() As Long
    ' Fractional seconds are floored, so the result matches whole-second timestamps produced
    ' elsewhere.
    Return CLng(Math.Floor((DateTime.UtcNow - New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)).TotalSeconds))
  End Function

  Public Shared Sub ValidateInteropVector()
    Dim sample As New JObject From {{"message", "medical-signature"}, {"number", 4837}}
    Dim envelope = EncryptJson(
      sample,
      "interop-secret-32-bytes-value!!",
      "interop-key-1",
      "request|POST|/api/v1/signature-requests|client|1900000000|nonce",
      1900000000L,
      HexToBytes("000102030405060708090a0b0c0d0e0f"),
      HexToBytes("101112131415161718191a1b"))
    ' Only the ciphertext, tag and signature are compared. The fixed nonce and IV make the output
    ' deterministic, so any change to canonicalisation, key derivation or AAD layout changes these
    ' values.
    If Convert.ToString(envelope("ciphertext")) <> "iAjghE0NjvLL2JgQPJLpoOWh-M7L1EPuBN-m8CUQaNezH0PJ6KsJh9NJj_1W" OrElse
       Convert.ToString(envelope("tag")) <> "DY4OMlJP2n6JaXr7rw60pg" OrElse
       Convert.ToString(envelope("signature")) <> "1ddqqJ0W2L7dThp4IEZbQuAsso39SJKCIAqV9ZGX6aA" Then
      Throw New CryptographicException("Medical signature encryption interoperability validation failed.")
    End If
  End Sub

  Private Shared Function ProcessGcm(encrypt As Boolean, input As Byte(), key As Byte(), iv As Byte(), aad As Byte(), tag As Byte()) As Byte()
    Dim cipher As New GcmBlockCipher(New AesEngine())
    cipher.Init(encrypt, New AeadParameters(New KeyParameter(key), 128, iv, aad))
    Dim data As Byte()
    If encrypt Then
      data = input
    Else
      ' BouncyCastle expects the tag appended to the ciphertext when decrypting, so both are
      ' copied into one buffer.
      data = New Byte(input.Length + tag.Length - 1) {}
      Buffer.BlockCopy(input, 0, data, 0, input.Length)
      Buffer.BlockCopy(tag, 0, data, input.Length, tag.Length)
    End If
    ' GetOutputSize may overestimate the output, so the actual count written by ProcessBytes and
    ' DoFinal decides whether a trimmed copy is returned.
    Dim output = New Byte(cipher.GetOutputSize(data.Length) - 1) {}
    Dim count = cipher.ProcessBytes(data, 0, data.Length, output, 0)
    count += cipher.DoFinal(output, count)
    If count = output.Length Then Return output
    Dim trimmed = New Byte(count - 1) {}
    Buffer.BlockCopy(output, 0, trimmed, 0, count)
    Return trimmed
  End Function

  ''' <summary>
  ''' This is a single-block HKDF. The extract step is HMAC(salt, secret), and the expand step is
  ''' HMAC(prk, info ‖ 0x01). For "api-signing", the expand input is its 11 bytes followed by the
  ''' byte 1. The full 32-byte block becomes the key.
  ''' </summary>
  Private Shared Function Hkdf(masterSecret As String, info As String) As Byte()
    Dim secret = Encoding.UTF8.GetBytes(masterSecret)
    Dim salt = Encoding.UTF8.GetBytes(HkdfSalt)
    Dim prk = ComputeHmac(salt, secret)
    Dim infoBytes = Encoding.UTF8.GetBytes(info)
    Dim expand = New Byte(infoBytes.Length) {}
    Buffer.BlockCopy(infoBytes, 0, expand, 0, infoBytes.Length)
    expand(expand.Length - 1) = 1
    Dim output = ComputeHmac(prk, expand)
    Dim key = New Byte(31) {}
    Buffer.BlockCopy(output, 0, key, 0, key.Length)
    Return key
  End Function

  Private Shared Function ComputeHmac(key As Byte(), value As Byte()) As Byte()
    Using hmac As New HMACSHA256(key)
      Return hmac.ComputeHash(value)
    End Using
  End Function

  Private Shared Function SortToken(token As JToken) As JToken
    ' A null token serialises as JSON null rather than failing.
    If token Is Nothing Then Return JValue.CreateNull()
    If token.Type = JTokenType.Object Then
      Dim sorted As New JObject()
      For Each item In CType(token, JObject).Properties().OrderBy(Function(x) x.Name, StringComparer.Ordinal)
        sorted.Add(item.Name, SortToken(item.Value))
      Next
      Return sorted
    End If
    If token.Type = JTokenType.Array Then
      Dim sorted As New JArray()
      For Each item In CType(token, JArray)
        sorted.Add(SortToken(item))
      Next
      Return sorted
    End If
    ' Scalars are cloned so the sorted tree never shares tokens with the caller's JObject.
    Return token.DeepClone()
  End Function

  Private Shared Function FixedTimeEquals(left As String, right As String) As Boolean
    ' Null strings are treated as empty, so a null key id equals an empty expected key id.
    Return FixedTimeEquals(Encoding.UTF8.GetBytes(If(left, String.Empty)), Encoding.UTF8.GetBytes(If(right, String.Empty)))
  End Function

  Private Shared Function FixedTimeEquals(left As Byte(), right As Byte()) As Boolean
    If left Is Nothing OrElse right Is Nothing Then Return False
    ' The length mismatch is folded into the difference, so arrays of unequal length never compare
    ' equal, yet the loop still runs over the shorter length.
    Dim difference As Integer = left.Length Xor right.Length
    Dim length = Math.Min(left.Length, right.Length)
    For index = 0 To length - 1
      difference = difference Or (left(index) Xor right(index))
    Next
    Return difference = 0
  End Function

  Private Shared Function ToHex(bytes As Byte()) As String
    Return BitConverter.ToString(bytes).Replace("-", String.Empty).ToLowerInvariant()
  End Function

  Private Shared Function HexToBytes(value As String) As Byte()
    ' An odd-length string drops its last character. Each pair of characters is parsed as one
    ' hexadecimal byte.
    Dim bytes = New Byte(value.Length \ 2 - 1) {}
    For index = 0 To bytes.Length - 1
      bytes(index) = Convert.ToByte(value.Substring(index * 2, 2), 16)
    Next
    Return bytes
  End Function
End Class
End Namespace
