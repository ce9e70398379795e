Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ClearMC.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Private Function GetBitmap(name As String) As Global.System.Drawing.Bitmap
            Return CType(ResourceManager.GetObject(name, resourceCulture), Global.System.Drawing.Bitmap)
        End Function

        Friend ReadOnly Property ClearMail() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("ClearMail")
            End Get
        End Property

        Friend ReadOnly Property Mailer() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Mailer")
            End Get
        End Property

        Friend ReadOnly Property black() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("black")
            End Get
        End Property

        Friend ReadOnly Property blue() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("blue")
            End Get
        End Property

        Friend ReadOnly Property clip() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("clip")
            End Get
        End Property

        Friend ReadOnly Property del() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("del")
            End Get
        End Property

        Friend ReadOnly Property green() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("green")
            End Get
        End Property

        Friend ReadOnly Property icon_danbel() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("icon_danbel")
            End Get
        End Property

        Friend ReadOnly Property material_1116_2() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("material_1116_2")
            End Get
        End Property

        Friend ReadOnly Property material_1142() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("material_1142")
            End Get
        End Property

        Friend ReadOnly Property material_1169() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("material_1169")
            End Get
        End Property

        Friend ReadOnly Property material_1170() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("material_1170")
            End Get
        End Property

        Friend ReadOnly Property material_1176() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("material_1176")
            End Get
        End Property

        Friend ReadOnly Property material_1177() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("material_1177")
            End Get
        End Property

        Friend ReadOnly Property material_1185() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("material_1185")
            End Get
        End Property

        Friend ReadOnly Property material_1251() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("material_1251")
            End Get
        End Property

        Friend ReadOnly Property material_1712() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("material_1712")
            End Get
        End Property

        Friend ReadOnly Property material_349() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("material_349")
            End Get
        End Property

        Friend ReadOnly Property material_350() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("material_350")
            End Get
        End Property

        Friend ReadOnly Property material_526() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("material_526")
            End Get
        End Property

        Friend ReadOnly Property nonImage() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("nonImage")
            End Get
        End Property

        Friend ReadOnly Property red() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("red")
            End Get
        End Property

        Friend ReadOnly Property search_message_16x16x8b() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("search_message_16x16x8b")
            End Get
        End Property

        Friend ReadOnly Property serverdel() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("serverdel")
            End Get
        End Property

        Friend ReadOnly Property yellow() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("yellow")
            End Get
        End Property
    End Module
End Namespace
