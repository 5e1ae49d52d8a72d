Option Strict On
Option Explicit On


Namespace My.Resources

    ''' <summary>
    ''' The toolbar images kept in Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("WorkJournal.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property add() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("add"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property boldbut1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("boldbut1"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property bullet4() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("bullet4"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property findnext() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("findnext"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property findprev() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("findprev"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property hide() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("hide"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property italicbut1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("italicbut1"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property left3() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("left3"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property mid1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("mid1"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property right1() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("right1"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property underbut2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("underbut2"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
