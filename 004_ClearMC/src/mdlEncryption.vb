Imports System.Security.Cryptography
Imports System.IO

Module mdlEncryption

    ' Specify a (text) key. This instance uses TripleDES as a cipher. 
    Private cCryptoKey As String
    Private mCryptoProvider As TripleDESCryptoServiceProvider
    Private mEncryptor As ICryptoTransform
    Private mDecryptor As ICryptoTransform


    Private cCryptoKeyLicence As String = "LICENCE_KEY_PLACEHOLDER"
    Private mCryptoProviderLicence As TripleDESCryptoServiceProvider
    Private mEncryptorLicence As ICryptoTransform
    Private mDecryptorLicence As ICryptoTransform

    Public Licence As Boolean = False

    Private Function CryptoProvider() As TripleDESCryptoServiceProvider
        ' Simple one-time creation of the crypto provider instance. 

        If mCryptoProvider IsNot Nothing Then Return (mCryptoProvider)


        mCryptoProvider = New TripleDESCryptoServiceProvider

        Dim bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(cCryptoKey)
        ' Note: 24 byte key can be stored *inside* the provider! 
        mCryptoProvider.Key = ResizeBytesArray(bytes, mCryptoProvider.Key.Length)
        mCryptoProvider.IV = ResizeBytesArray(bytes, mCryptoProvider.IV.Length)
        Return (mCryptoProvider)

    End Function
    Private Function CryptoProviderLicence() As TripleDESCryptoServiceProvider
        ' Simple one-time creation of the crypto provider instance. 

        If mCryptoProviderLicence IsNot Nothing Then Return (mCryptoProviderLicence)


        mCryptoProviderLicence = New TripleDESCryptoServiceProvider

        Dim bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(cCryptoKeyLicence)
        ' Note: 24 byte key can be stored *inside* the provider! 
        mCryptoProviderLicence.Key = ResizeBytesArray(bytes, mCryptoProviderLicence.Key.Length)
        mCryptoProviderLicence.IV = ResizeBytesArray(bytes, mCryptoProviderLicence.IV.Length)
        Return (mCryptoProviderLicence)

    End Function

    Private Function Encryptor() As ICryptoTransform

        ' A new transform each call: Mono's keeps its chaining state after the final block.

        mEncryptor = CryptoProvider.CreateEncryptor()
        Return (mEncryptor)

    End Function
    Private Function EncryptorLicence() As ICryptoTransform

        ' A new transform each call: Mono's keeps its chaining state after the final block.

        mEncryptorLicence = CryptoProviderLicence.CreateEncryptor()
        Return (mEncryptorLicence)

    End Function
    Private Function Decryptor() As ICryptoTransform

        ' A new transform each call: Mono's keeps its chaining state after the final block.

        mDecryptor = CryptoProvider.CreateDecryptor()
        Return (mDecryptor)

    End Function
    Private Function DecryptorLicence() As ICryptoTransform

        ' A new transform each call: Mono's keeps its chaining state after the final block.

        mDecryptorLicence = CryptoProviderLicence.CreateDecryptor()
        Return (mDecryptorLicence)

    End Function
    Private Function ResizeBytesArray(ByVal data As Byte(), ByVal newSize As Integer) As Byte()
        ' Helper function: resizes an array of bytes. 

        If (data.Length = newSize) Then
            Return (data)
        Else

            Dim newData(newSize - 1) As Byte
            Dim pointer As Integer = 0
            If (data.Length <= newSize) Then
                ' The key is repeated to fill: a block of zeros is a weak DES key Mono refuses.
                For i As Integer = 0 To (newSize - 1)
                    newData(i) = data(i Mod data.Length)
                Next
            Else
                For i As Integer = 0 To (data.Length - 1)
                    newData(pointer) = newData(pointer) Xor data(i)
                    pointer += 1
                    If pointer >= newData.Length Then pointer = 0
                Next
            End If
            Return (newData)

        End If
    End Function
    Public Function CryptoKeySet(ByVal wkString As String) As Boolean

        cCryptoKey = wkString
        Return False
    End Function

    Public Function GetEncryptString(ByVal text As String) As String

        Dim bytes As Byte() = System.Text.Encoding.UTF8.GetBytes(text)

        Dim buffer As New MemoryStream

        Dim encodedStream As CryptoStream
        If Licence Then
            encodedStream = New CryptoStream(buffer, EncryptorLicence, CryptoStreamMode.Write)
        Else
            encodedStream = New CryptoStream(buffer, Encryptor, CryptoStreamMode.Write)
        End If

        encodedStream.Write(bytes, 0, bytes.Length)
        encodedStream.FlushFinalBlock()

        Dim reactor As String = Convert.ToBase64String(buffer.ToArray)

        encodedStream.Close()
        buffer.Close()

        Return reactor

    End Function

    Public Function GetDecryptString(ByVal text As String) As String
        On Error GoTo L0
        Dim bytes As Byte() = Convert.FromBase64String(text)


        Using buffer As New MemoryStream(bytes)
            Dim decodedStream As CryptoStream
            If Licence Then
                decodedStream = New CryptoStream(buffer, DecryptorLicence, CryptoStreamMode.Read)
            Else
                decodedStream = New CryptoStream(buffer, Decryptor, CryptoStreamMode.Read)
            End If

            Dim reactor As String

            Using oReader As New StreamReader(decodedStream, System.Text.Encoding.UTF8)
                reactor = oReader.ReadToEnd()
                oReader.Close()
            End Using

            buffer.Close()
            decodedStream.Close()
            decodedStream.Dispose()

            Return reactor
        End Using

L0:
        Return ""

    End Function


End Module
