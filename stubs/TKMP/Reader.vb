' Stand-in for TKMP.dll's TKMP.Reader: a MIME message or part read through MimeKit.
Imports MimeKit

Namespace TKMP.Reader

    Public Class MailReader

        Private ReadOnly Headers As HeaderList
        Private ReadOnly Entity As MimeEntity

        ''' <summary>Reads a message from a stream: the header alone, or the whole message.</summary>
        Public Sub New(stream As Stream, headerOnly As Boolean)
            If headerOnly Then
                Headers = HeaderList.Load(stream)
            Else
                Dim message As MimeMessage = MimeMessage.Load(stream)
                Headers = message.Headers
                Entity = message.Body
            End If
        End Sub

        ''' <summary>Reads a message saved in a file.</summary>
        Public Sub New(fileName As String, headerOnly As Boolean)
            Me.New(New MemoryStream(File.ReadAllBytes(fileName)), headerOnly)
        End Sub

        Private Sub New(part As MimeEntity)
            Headers = part.Headers
            Entity = part
        End Sub

        ''' <summary>
        ''' The decoded value of a header, its folded lines joined with their leading white space
        ''' dropped; every Received header, joined by TAB.
        ''' </summary>
        Public ReadOnly Property HeaderCollection(name As String) As String
            Get
                Dim values As String() = Headers.Where(Function(h) String.Equals(h.Field, name, StringComparison.OrdinalIgnoreCase)).Select(Function(h) Unfold(h.RawValue)).ToArray()
                If values.Length = 0 Then Return Nothing
                Return String.Join(vbTab, values)
            End Get
        End Property

        Private Shared Function Unfold(raw As Byte()) As String
            Dim joined As New List(Of Byte)
            Dim i As Integer = 0
            While i < raw.Length
                If raw(i) = 13 OrElse raw(i) = 10 Then
                    i += 1
                    While i < raw.Length AndAlso (raw(i) = 32 OrElse raw(i) = 9 OrElse raw(i) = 10)
                        i += 1
                    End While
                Else
                    joined.Add(raw(i))
                    i += 1
                End If
            End While
            Return Utils.Rfc2047.DecodeText(joined.ToArray()).Trim()
        End Function

        Public ReadOnly Property ContentType As Header.ContentType
            Get
                Dim value As String = HeaderCollection("Content-Type")
                Dim parsed As MimeKit.ContentType = Nothing
                If value Is Nothing OrElse Not MimeKit.ContentType.TryParse(value, parsed) Then parsed = New MimeKit.ContentType("text", "plain")
                Dim fileName As String = parsed.Name
                If TypeOf Entity Is MimePart Then fileName = If(DirectCast(Entity, MimePart).FileName, fileName)
                Return New Header.ContentType(parsed.MediaType, If(fileName, ""))
            End Get
        End Property

        ''' <summary>The parts of a multipart message, body first.</summary>
        Public ReadOnly Property PartCollection As List(Of MailReader)
            Get
                Dim parts As New List(Of MailReader)
                If TypeOf Entity Is Multipart Then
                    For Each part As MimeEntity In DirectCast(Entity, Multipart)
                        parts.Add(New MailReader(part))
                    Next
                End If
                Return parts
            End Get
        End Property

        Public ReadOnly Property FileCount As Integer
            Get
                If Entity Is Nothing Then Return 0
                Return Leaves(Entity).OfType(Of MimePart)().Count(Function(part) part.IsAttachment OrElse part.FileName IsNot Nothing)
            End Get
        End Property

        ''' <summary>The single parts of an entity, in order, through nested multiparts.</summary>
        Private Shared Function Leaves(entity As MimeEntity) As IEnumerable(Of MimeEntity)
            If TypeOf entity Is Multipart Then Return DirectCast(entity, Multipart).SelectMany(AddressOf Leaves)
            Return {entity}
        End Function

        ''' <summary>The charset the text is read in where its part names none.</summary>
        Public Property EncodeCharset As String

        ''' <summary>The text of the body: its plain text part, else its first text part.</summary>
        Public ReadOnly Property MainText As String
            Get
                Dim parts As IEnumerable(Of TextPart) = If(Entity Is Nothing, Enumerable.Empty(Of TextPart)(), Leaves(Entity).OfType(Of TextPart)())
                Dim body As TextPart = If(parts.FirstOrDefault(Function(part) part.IsPlain AndAlso Not part.IsAttachment), parts.FirstOrDefault())
                If body Is Nothing Then Return ""
                If body.ContentType.Charset Is Nothing AndAlso Not String.IsNullOrEmpty(EncodeCharset) Then Return body.GetText(EncodeCharset)
                Return body.Text
            End Get
        End Property
    End Class
End Namespace

Namespace TKMP.Reader.Header

    Public Class ContentType

        Public Enum MIMETypes
            text
            multipart
            application
            image
            audio
            video
            message
            other
        End Enum

        Public ReadOnly Property Types As MIMETypes
        Public ReadOnly Property FileName As String

        Friend Sub New(mediaType As String, fileName As String)
            If Not [Enum].TryParse(mediaType, True, Types) Then Types = MIMETypes.other
            Me.FileName = fileName
        End Sub
    End Class
End Namespace
