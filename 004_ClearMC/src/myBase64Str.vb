''' <summary>
''' Converts text to and from Base64 through the encoding given at construction; Decode must use the
''' same encoding that Encode used.
''' </summary>
Public Class MyBase64str
  Dim enc As System.Text.Encoding
   
  Public Sub New(ByVal encode As System.Text.Encoding)
    Me.enc = encode
  End Sub
  Public Function Encode(ByVal str As String) As String
    Return System.Convert.ToBase64String(enc.GetBytes(str))
  End Function
  Public Function Decode(ByVal str As String) As String
    Return enc.GetString(System.Convert.FromBase64String(str))
  End Function

End Class
