Imports System.Runtime.InteropServices

Namespace Global.CLMCom

    ''' <summary>
    ''' The MeCab morphological analyser through its C library (libmecab). Parse gives MeCab's
    ''' default output: a word a line, its surface, a TAB and the dictionary's features, then EOS.
    ''' </summary>
    Public Class MeCab
        Implements IDisposable

        <DllImport("libmecab.so.2", CallingConvention:=CallingConvention.Cdecl)>
        Private Shared Function mecab_new2(ByVal arg As String) As IntPtr
        End Function

        <DllImport("libmecab.so.2", CallingConvention:=CallingConvention.Cdecl)>
        Private Shared Function mecab_sparse_tostr2(ByVal mecab As IntPtr, ByVal str As Byte(), ByVal length As UIntPtr) As IntPtr
        End Function

        <DllImport("libmecab.so.2", CallingConvention:=CallingConvention.Cdecl)>
        Private Shared Sub mecab_destroy(ByVal mecab As IntPtr)
        End Sub

        Private Tagger As IntPtr

        Public Sub New()
            Tagger = mecab_new2("")
            If Tagger = IntPtr.Zero Then Throw New InvalidOperationException("MeCabを初期化できません。")
        End Sub

        Public Function Parse(ByVal text As String) As String
            Dim input As Byte() = Encoding.UTF8.GetBytes(If(text, ""))
            Dim result As IntPtr = mecab_sparse_tostr2(Tagger, input, New UIntPtr(CUInt(input.Length)))
            If result = IntPtr.Zero Then Return ""
            Dim length As Integer = 0
            While Marshal.ReadByte(result, length) <> 0
                length += 1
            End While
            Dim output(length - 1) As Byte
            Marshal.Copy(result, output, 0, length)
            Return Encoding.UTF8.GetString(output)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            If Tagger <> IntPtr.Zero Then mecab_destroy(Tagger)
            Tagger = IntPtr.Zero
        End Sub
    End Class

    ''' <summary>The same analyser, for the 64-bit MeCab install.</summary>
    Public Class MeCab64
        Inherits MeCab
    End Class
End Namespace
