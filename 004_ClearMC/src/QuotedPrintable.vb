''' <summary>
''' Decodes quoted-printable text in two ways. FromQuotedPrintableString expands =XX escapes into
''' characters 0–255 through myReplacer, then reassembles UTF-8 byte sequences by hand.
''' FromQuotedPrintableString2 turns valid escapes into %XX and lets UrlDecode rebuild the text in
''' an encoding named by the caller.
''' </summary>
Public Class QuotedPrintable

  Public Function FromQuotedPrintableString(ByVal buf As String) As String
    Dim c1 = Nothing
    Dim c2 = Nothing
    Dim c3 = Nothing
    Dim i = Nothing
    Dim x = ""
    ' Soft line breaks (= followed by CRLF) rejoin the wrapped lines before decoding.
    buf = System.Text.RegularExpressions.Regex.Replace(buf, "=\r\n", "")
    ' Each =XX, with hex digits in either case, becomes one character with code 0–255 that stands
    ' for a raw byte, e.g. =C3 gives U+00C3.
    buf = System.Text.RegularExpressions.Regex.Replace(buf, "=([0-9A-F][0-9A-F])", _
                               AddressOf myReplacer, System.Text.RegularExpressions.RegexOptions.IgnoreCase)

    For i = 1 To Len(buf)
      c1 = AscW(Mid(buf, i, 1))
      If 0 <= c1 And c1 < &H80 Then
        x = x & Chr(c1)
      ElseIf &HC0 <= c1 And c1 < &HE0 And i + 1 <= Len(buf) Then
        Dim c11 = c1
        i = i + 1
        c2 = AscW(Mid(buf, i, 1))
        ' Two-byte sequence: =C3=A9 gives 0x03*0x40 + 0x29 = 0xE9, which is é.
        c1 = ((c11 And &H1F) * &H40) + _
          (c2 And &H3F)
        ' The character is kept only if it survives a round trip through the system ANSI code
        ' page; otherwise it is dropped.
        If Chr(Asc(ChrW(c1))) = ChrW(c1) Then
          x = x & ChrW(c1)
        End If

      ElseIf &HE0 <= c1 And c1 < &HF0 And i + 2 <= Len(buf) Then
        Dim c11 = c1
        i = i + 1
        c2 = AscW(Mid(buf, i, 1))
        i = i + 1
        c3 = AscW(Mid(buf, i, 1))
        ' Three-byte sequence: =E3=81=82 gives 0x3000 + 0x40 + 0x02 = 0x3042.
        c1 = ((c11 And &HF) * &H10) * &H100 + _
          ((c2 And &H3F) * &H40) + _
          (c3 And &H3F)
        If Chr(Asc(ChrW(c1))) = ChrW(c1) Then
          x = x & ChrW(c1)
        End If
      ElseIf &HF0 <= c1 And c1 < &HF8 And i + 3 <= Len(buf) Then
        ' A four-byte sequence can exceed U+FFFF, so ConvertFromUtf32 emits a surrogate pair.
        c1 = ((c1 And &H7) * &H40000) + ((AscW(Mid(buf, i + 1, 1)) And &H3F) * &H1000) + _
          ((AscW(Mid(buf, i + 2, 1)) And &H3F) * &H40) + (AscW(Mid(buf, i + 3, 1)) And &H3F)
        i = i + 3
        x = x & Char.ConvertFromUtf32(c1)
      Else
        If Chr(Asc(ChrW(c1))) = ChrW(c1) Then
          x = x & ChrW(c1)
        End If
      End If

    Next
    Return x
  End Function
  Public Shared Function myReplacer(ByVal m As System.Text.RegularExpressions.Match) As String

    Try
      ' The match without its '=' is parsed as hex; if parsing fails, the match text is returned
      ' unchanged.
      Return ChrW(CLng("&H" & m.Value.Replace("=", "")))
    Catch
      Return m.Value
    End Try

  End Function

  Public Function FromQuotedPrintableString2(ByVal istr As String, ByVal wkencode As String) As String
    Dim x = istr

    x = x.Replace("=" & vbCrLf, "")
    x = x.Replace("=" & vbCr, "")
    x = x.Replace("=" & vbLf, "")
    ' Literal "%" and "+" are escaped so that UrlDecode below keeps them.
    x = x.Replace("%", "%25").Replace("+", "%2B")

    Dim i = 0
    Dim j = 0
    While i <= x.Length - 1
      j = x.IndexOf("=", i)
      If j < 0 Then
        Exit While
      End If
      ' Only escapes with two characters after '=' are tried; a non-hex pair makes ToInt32 throw,
      ' and the '=' stays literal.
      If j + 3 <= x.Length Then
        Try
          Dim tempbyte As Byte = System.Convert.ToInt32(x.Substring(j + 1, 2), 16)
          ' Swapping '=' for '%' keeps the length, so i = j + 1 resumes right after the escape.
          x = "" & x.Substring(0, j) & x.Substring(j, 3).Replace("=", "%") & x.Substring(j + 3)
        Catch exp As Exception

        End Try
      End If
      i = j + 1
    End While

    ' UrlDecode turns %XX runs into bytes and decodes them with the named encoding, e.g. caf%C3%A9
    ' with utf-8 gives café.
    x = System.Web.HttpUtility.UrlDecode(x, System.Text.Encoding.GetEncoding(wkencode))
    Return x
  End Function


End Class
