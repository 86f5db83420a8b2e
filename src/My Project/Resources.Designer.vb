'------------------------------------------------------------------------------
' Strongly typed access to the images in Resources.resx (the project's own resources).
'------------------------------------------------------------------------------
Option Explicit On

Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("prjNews.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Private Function GetBitmap(ByVal name As String) As System.Drawing.Bitmap
            Return CType(ResourceManager.GetObject(name), System.Drawing.Bitmap)
        End Function

        Friend ReadOnly Property ENG() As System.Drawing.Bitmap
            Get
                Return GetBitmap("ENG")
            End Get
        End Property

        Friend ReadOnly Property hide() As System.Drawing.Bitmap
            Get
                Return GetBitmap("hide")
            End Get
        End Property

        Friend ReadOnly Property home() As System.Drawing.Bitmap
            Get
                Return GetBitmap("home")
            End Get
        End Property

        Friend ReadOnly Property refresh__1_() As System.Drawing.Bitmap
            Get
                Return GetBitmap("refresh__1_")
            End Get
        End Property

        Friend ReadOnly Property show() As System.Drawing.Bitmap
            Get
                Return GetBitmap("show")
            End Get
        End Property

        Friend ReadOnly Property thai() As System.Drawing.Bitmap
            Get
                Return GetBitmap("thai")
            End Get
        End Property

        Friend ReadOnly Property thai_eng() As System.Drawing.Bitmap
            Get
                Return GetBitmap("thai_eng")
            End Get
        End Property
    End Module
End Namespace
