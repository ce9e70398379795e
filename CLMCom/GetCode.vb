Namespace Global.CLMCom

    Public Module CodeDetect

        ''' <summary>
        ''' The Japanese charset of a raw message: iso-2022-jp (JIS), utf-8, shift_jis or euc-jp;
        ''' Nothing when it cannot be told (plain ASCII, or no Japanese text).
        ''' </summary>
        Public Function GetCode(ByVal bytes As Byte()) As Encoding
            If bytes Is Nothing Then Return Nothing
            Dim highBytes As Boolean = False
            For i As Integer = 0 To bytes.Length - 1
                ' JIS switches to its two-byte sets with ESC $ @, ESC $ B or ESC $ ( D.
                If bytes(i) = &H1B AndAlso i + 2 < bytes.Length AndAlso bytes(i + 1) = &H24 AndAlso
                   (bytes(i + 2) = &H40 OrElse bytes(i + 2) = &H42 OrElse bytes(i + 2) = &H28) Then
                    Return Encoding.GetEncoding("iso-2022-jp")
                End If
                If bytes(i) >= &H80 Then highBytes = True
            Next
            If Not highBytes Then Return Nothing
            If IsUtf8(bytes) Then Return Encoding.UTF8

            Dim sjis As Integer = CountPairs(bytes, Function(b) (b >= &H81 AndAlso b <= &H9F) OrElse (b >= &HE0 AndAlso b <= &HFC),
                                             Function(b) b >= &H40 AndAlso b <= &HFC AndAlso b <> &H7F, Function(b) b >= &HA1 AndAlso b <= &HDF)
            Dim euc As Integer = CountPairs(bytes, Function(b) (b >= &HA1 AndAlso b <= &HFE) OrElse b = &H8E,
                                            Function(b) b >= &HA1 AndAlso b <= &HFE, Function(b) False)
            If sjis = 0 AndAlso euc = 0 Then Return Nothing
            Return Encoding.GetEncoding(If(euc > sjis, "euc-jp", "shift_jis"))
        End Function

        ''' <summary>True when every byte above ASCII is part of a well-formed UTF-8 sequence.</summary>
        Private Function IsUtf8(ByVal bytes As Byte()) As Boolean
            Dim i As Integer = 0
            While i < bytes.Length
                Dim b As Byte = bytes(i)
                Dim follow As Integer = If(b < &H80, 0, If(b >= &HC2 AndAlso b <= &HDF, 1, If(b >= &HE0 AndAlso b <= &HEF, 2, If(b >= &HF0 AndAlso b <= &HF4, 3, -1))))
                If follow < 0 Then Return False
                For j As Integer = 1 To follow
                    If i + j >= bytes.Length OrElse (bytes(i + j) And &HC0) <> &H80 Then Return False
                Next
                i += follow + 1
            End While
            Return True
        End Function

        ''' <summary>
        ''' How many two-byte characters the bytes hold in a charset with the given lead and trail
        ''' bytes; a byte that is neither ASCII, a single-byte character nor a pair scores against.
        ''' </summary>
        Private Function CountPairs(ByVal bytes As Byte(), ByVal lead As Func(Of Byte, Boolean),
                                    ByVal trail As Func(Of Byte, Boolean), ByVal singleByte As Func(Of Byte, Boolean)) As Integer
            Dim count As Integer = 0
            Dim i As Integer = 0
            While i < bytes.Length
                If bytes(i) < &H80 OrElse singleByte(bytes(i)) Then
                    i += 1
                ElseIf lead(bytes(i)) AndAlso i + 1 < bytes.Length AndAlso trail(bytes(i + 1)) Then
                    count += 1
                    i += 2
                Else
                    count -= 1
                    i += 1
                End If
            End While
            Return Math.Max(count, 0)
        End Function
    End Module
End Namespace
