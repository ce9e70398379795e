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

        Friend ReadOnly Property _1184741898() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("_1184741898")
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

        Friend ReadOnly Property material_1177() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("material_1177")
            End Get
        End Property

        Friend ReadOnly Property material_1199() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("material_1199")
            End Get
        End Property

        Friend ReadOnly Property material_1260() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("material_1260")
            End Get
        End Property

        Friend ReadOnly Property material_319() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("material_319")
            End Get
        End Property

        Friend ReadOnly Property material_342() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("material_342")
            End Get
        End Property

        Friend ReadOnly Property Menu() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Menu")
            End Get
        End Property
    End Module
End Namespace
