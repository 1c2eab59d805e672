'------------------------------------------------------------------------------
' Strongly typed access to the images in Resources.resx.
'------------------------------------------------------------------------------

Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Miverix.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Play() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Play"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Play_c() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Play_c"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Play_h() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Play_h"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PointTotrans2() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("PointTotrans2"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property backward() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("backward"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property backward_c() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("backward_c"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property backward_h() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("backward_h"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property close() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("close"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property close_c() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("close_c"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property close_h() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("close_h"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property directionclock() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("directionclock"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property forward() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("forward"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property forward_c() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("forward_c"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property forward_h() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("forward_h"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property minwin() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("minwin"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property minwin_c() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("minwin_c"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property minwin_h() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("minwin_h"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property open1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("open1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property open_c1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("open_c1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property open_h1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("open_h1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pause() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pause"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pause_c() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pause_c"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property pause_h() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("pause_h"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property playrate() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("playrate"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property print1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("print1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property print_c1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("print_c1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property print_h1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("print_h1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property remove() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("remove"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property remove_c() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("remove_c"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property remove_h() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("remove_h"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property scrollbarbase() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("scrollbarbase"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property scrollbarborderleft() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("scrollbarborderleft"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property scrollbarborderright() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("scrollbarborderright"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property scrollbarbtn() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("scrollbarbtn"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property scrollbarbtn_c() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("scrollbarbtn_c"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property scrollbarpast() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("scrollbarpast"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property snap1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("snap1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property snap_c1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("snap_c1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property snap_h1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("snap_h1"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property speedclock() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("speedclock"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _stop() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("stop"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property stop_c() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("stop_c"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property stop_h() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("stop_h"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tonextmovie() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tonextmovie"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tonextmovie_c() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tonextmovie_c"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property tonextmovie_h() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("tonextmovie_h"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property toolbarbg() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("toolbarbg"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property topremovie() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("topremovie"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property topremovie_c() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("topremovie_c"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property topremovie_h() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("topremovie_h"), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property volumn1() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("volumn1"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
