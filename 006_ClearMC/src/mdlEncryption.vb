''' <summary>
''' Encrypts and decrypts strings with TripleDES and returns Base64 text. The public Licence flag
''' chooses between two keys: a per-user key that CryptoKeySet builds from the Windows account name,
''' or a fixed licence key. Each key gets one lazily created, cached provider whose Key and IV both
''' come from the same key bytes through ResizeBytesArray. A new encryptor or decryptor is made for
''' every call. CryptoKeySet must run before the first non-licence call, because the provider is
''' built only once from cCryptoKey and later changes to cCryptoKey are never picked up.
''' </summary>
Module mdlEncryption

    '***************************************
    '非公開変数
    '暗号化キー
    Friend cCryptoKey As String
    ''' <summary>
    ''' Fixed key bytes used whenever Licence is True, so text encrypted this way decrypts the same
    ''' for every user account.
    ''' </summary>
    Private cCryptoKeyLicence As String = "LICENCE_KEY_PLACEHOLDER"
    'CryptoServiceProviderオブジェクト
    Public Licence As Boolean = False
    Private mCryptoProvider As System.Security.Cryptography.TripleDESCryptoServiceProvider,
            mCryptoProviderLicence As System.Security.Cryptography.TripleDESCryptoServiceProvider
    '暗号変換オブジェクト（暗号化、復号化）
    Private mEncryptor As System.Security.Cryptography.ICryptoTransform,
            mDecryptor As System.Security.Cryptography.ICryptoTransform,
            mEncryptorLicence As System.Security.Cryptography.ICryptoTransform,
            mDecryptorLicence As System.Security.Cryptography.ICryptoTransform
    '***************************************
    '非公開プロシージャ
    ' CryptoProviderプロパティプロシージャ
    Private Function CryptoProvider() As System.Security.Cryptography.TripleDESCryptoServiceProvider
        ' Once built, the provider keeps the Key and IV derived from cCryptoKey at that moment; if
        ' cCryptoKey is still Nothing, Encoding.UTF8.GetBytes throws.
        If (mCryptoProvider Is Nothing) = False Then
            Return mCryptoProvider
        End If

        'CryptoServiceProviderオブジェクトの作成
        'TripleDESは、.NET Frameworkで実装されている暗号化アルゴリズム
        '-暗号用CryptoServiceProviderオブジェクトの作成
        mCryptoProvider _
            = New System.Security.Cryptography.TripleDESCryptoServiceProvider()
        '-暗号用のキーを取得
        Dim bytKey() As Byte = System.Text.Encoding.UTF8.GetBytes(cCryptoKey)
        '-キーサイズを合わせる
        mCryptoProvider.Key _
            = ResizeBytesArray(bytKey, mCryptoProvider.Key.Length)
        '-初期化ベクタのサイズを合わせる
        mCryptoProvider.IV _
            = ResizeBytesArray(bytKey, mCryptoProvider.IV.Length)

        '--作成したオブジェクトを返す
        Return mCryptoProvider
    End Function
    Private Function CryptoProviderLicence() As System.Security.Cryptography.TripleDESCryptoServiceProvider
        ' Cached like CryptoProvider, but keyed from cCryptoKeyLicence, so the two providers never
        ' share key material.
        If (mCryptoProviderLicence Is Nothing) = False Then
            Return mCryptoProviderLicence
        End If

        'CryptoServiceProviderオブジェクトの作成
        'TripleDESは、.NET Frameworkで実装されている暗号化アルゴリズム
        '-暗号用CryptoServiceProviderオブジェクトの作成
        mCryptoProviderLicence _
            = New System.Security.Cryptography.TripleDESCryptoServiceProvider()
        '-暗号用のキーを取得
        Dim bytKey() As Byte = System.Text.Encoding.UTF8.GetBytes(cCryptoKeyLicence)
        '-キーサイズを合わせる
        mCryptoProviderLicence.Key _
            = ResizeBytesArray(bytKey, mCryptoProviderLicence.Key.Length)
        '-初期化ベクタのサイズを合わせる
        mCryptoProviderLicence.IV _
            = ResizeBytesArray(bytKey, mCryptoProviderLicence.IV.Length)

        '--作成したオブジェクトを返す
        Return mCryptoProviderLicence
    End Function

    ' Encryptorプロパティプロシージャ
    Private Function Encryptor() As System.Security.Cryptography.ICryptoTransform
        '変換オブジェクトは毎回作成する(Monoでは最終ブロックの後も前回の状態が残る)
        '暗号変換オブジェクトの作成(暗号化）
        mEncryptor = CryptoProvider().CreateEncryptor()

        ' mEncryptor only remembers the last transform handed out; callers use the returned
        ' object, and the CryptoStream that wraps it owns it.
        Return mEncryptor
    End Function
    Private Function EncryptorLicence() As System.Security.Cryptography.ICryptoTransform
        '変換オブジェクトは毎回作成する(Monoでは最終ブロックの後も前回の状態が残る)
        '暗号変換オブジェクトの作成(暗号化）
        mEncryptorLicence = CryptoProviderLicence().CreateEncryptor()

        Return mEncryptorLicence
    End Function

    ' Decryptorプロパティプロシージャ
    Private Function Decryptor() As System.Security.Cryptography.ICryptoTransform
        '変換オブジェクトは毎回作成する(Monoでは最終ブロックの後も前回の状態が残る)
        '暗号変換オブジェクトの作成(復号化)
        mDecryptor = CryptoProvider().CreateDecryptor()

        Return mDecryptor
    End Function
    Private Function DecryptorLicence() As System.Security.Cryptography.ICryptoTransform
        '変換オブジェクトは毎回作成する(Monoでは最終ブロックの後も前回の状態が残る)
        '暗号変換オブジェクトの作成(復号化)
        mDecryptorLicence = CryptoProviderLicence().CreateDecryptor()

        Return mDecryptorLicence
    End Function

    ' 配列の長さを調整する関数
    '  元のデータの内容をなるべく壊さないように長さを戻す。
    Private Function ResizeBytesArray(ByVal data() As Byte, _
                                      ByVal newSize As Integer) As Byte()
        ' An array that is already the right length is returned as is, not copied.
        If data.Length = newSize Then
            Return data
        End If

        ' A new Byte array starts zero-filled, so the XOR folding below begins from zeros and the
        ' first pass simply copies.
        Dim newData(newSize - 1) As Byte
        Dim copyPos As Integer = 0

        ' Worked example: a 10-byte key grown to the provider's 24-byte Key repeats bytes 0–9,
        ' 0–9, then 0–3. An empty data array makes i Mod 0 throw DivideByZeroException.
        If data.Length <= newSize Then
            '配列が小さい場合、先頭から繰り返しコピーしてサイズを大きくする
            '(0で埋めた8バイトはDESの弱いキーとなり、Monoでは使えない)

            For i As Integer = 0 To newSize - 1
                newData(i) = data(i Mod data.Length)
            Next i
        Else
            '配列が大きい場合、XORを取りながら小さくする
            '(同じキーの時、調整前と同じ長さにすれば復号化できる)

            For i As Integer = 0 To data.Length - 1
                ' Worked example: the same 10-byte key shrunk to the 8-byte IV puts bytes 0–7 in
                ' place, then XORs byte 8 into slot 0 and byte 9 into slot 1.
                newData(copyPos) = newData(copyPos) Xor data(i)
                copyPos += 1
                If copyPos >= newData.Length Then
                    copyPos = 0
                End If
            Next i
        End If
        Return newData

    End Function
    ' 暗号化キーをセットする関数
    Public Function CryptoKeySet() As Boolean
        ' Any failure, including a user name with no backslash (strSPLIT(1) out of range), jumps
        ' to ErrorHand and the fallback key.
        On Error GoTo ErrorHand
        Dim strSPLIT() As String
        Dim colate As String, name As String

        strSPLIT = Split(My.User.Name.ToString, "\")
        colate = strSPLIT(0)
        name = strSPLIT(1)
        ' Each half keeps the last 5 characters after the fixed prefix is put in front, so a part
        ' shorter than 5 characters is padded from the prefix's tail; for example, "ab" gives
        ' three prefix characters plus "ab". The key is always 10 characters.
        cCryptoKey = Right("fensavan" & colate, 5) & Right("fensavan" & name, 5)
        ' Returns False when the user-derived key was set and True when the fallback key was used.
        Return False
ErrorHand:
        ' The fallback key is the same on every machine, so data encrypted under it can be read by
        ' any account that also falls back.
        cCryptoKey = Right("fensavan", 5) & Right("fensavan", 5)
        Return True
    End Function
    ' 文字列を暗号化する関数
    Public Function GetEncryptString(ByVal text As String) As String
        'UTF-8のByte配列に変換
        Dim bytString() As Byte = System.Text.Encoding.UTF8.GetBytes(text)

        'MemoryStreamオブジェクトの作成
        Dim mStream As System.IO.MemoryStream _
            = New System.IO.MemoryStream()
        'CrptoStreamオブジェクトの作成
        Dim crpStream As System.Security.Cryptography.CryptoStream
        ' Encryption goes through a write-mode CryptoStream into the MemoryStream. FlushFinalBlock
        ' then adds the padding block, so even an empty string gives 8 bytes, which is 12 Base64
        ' characters.
        If Licence = True Then
            crpStream = New System.Security.Cryptography.CryptoStream(mStream, EncryptorLicence(), _
                System.Security.Cryptography.CryptoStreamMode.Write)
        Else
            crpStream = New System.Security.Cryptography.CryptoStream(mStream, Encryptor(), _
            System.Security.Cryptography.CryptoStreamMode.Write)
        End If
        '書き込む
        crpStream.Write(bytString, 0, bytString.Length)
        '最後の部分の書き込み
        crpStream.FlushFinalBlock()
        'Base64に変換
        Dim result As String _
            = System.Convert.ToBase64String(mStream.ToArray())

        'リソースを解放する
        crpStream.Close()
        mStream.Close()

        '戻り値として返す
        Return result
    End Function


    ' 暗号化された文字列を復号化する関数
    Public Function GetDecryptString(ByVal text As String) As String
        ' Invalid Base64, the wrong key or a bad padding block all end at ErrorHand, so the result
        ' "" looks the same as an empty decrypted text.
        On Error GoTo ErrorHand
        'Base64形式の文字列をByte配列に変換
        Dim bytString() As Byte = System.Convert.FromBase64String(text)

        Dim strPlainText As String
        'MemoryStreamオブジェクトの作成
        Using mStream As System.IO.MemoryStream _
            = New System.IO.MemoryStream(bytString)

            'CryptoStreamオブジェクトの作成
            Dim crpStream As System.Security.Cryptography.CryptoStream
            ' The key must match the one used by GetEncryptString, and the Licence flag is what
            ' chooses it.
            If Licence = True Then
                crpStream = New System.Security.Cryptography.CryptoStream(mStream, DecryptorLicence(), _
                                                                          System.Security.Cryptography.CryptoStreamMode.Read)
            Else
                crpStream = New System.Security.Cryptography.CryptoStream(mStream, Decryptor(), _
                                                                              System.Security.Cryptography.CryptoStreamMode.Read)
            End If
            'すべてのデータを1度に読み込む
            Using strReader As New System.IO.StreamReader(crpStream, _
                System.Text.Encoding.UTF8)

                ' The whole ciphertext is decrypted and UTF-8 decoded here. A wrong key usually
                ' shows up at this point as a padding exception.
                strPlainText = strReader.ReadToEnd()
                strReader.Close()
            End Using

            'リソースを解放する
            mStream.Close()
            crpStream.Close()
            crpStream.Dispose()
        End Using

        '結果を返す
        Return strPlainText
' Reached only through On Error, because the normal path has already returned.
ErrorHand:
        Return ""
    End Function

End Module
