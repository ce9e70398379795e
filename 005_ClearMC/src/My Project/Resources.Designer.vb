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

        Friend ReadOnly Property btnclose() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("btnclose")
            End Get
        End Property

        Friend ReadOnly Property material_1169() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("material_1169")
            End Get
        End Property

        Friend ReadOnly Property material_1251() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("material_1251")
            End Get
        End Property

        Friend ReadOnly Property newmail() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("newmail")
            End Get
        End Property

        Friend ReadOnly Property newmail1() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("newmail1")
            End Get
        End Property
    End Module
End Namespace
