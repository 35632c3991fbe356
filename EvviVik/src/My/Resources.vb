Namespace My.Resources

    ''' <summary>
    ''' The pictures the screens show (button faces, angle symbols, machine pictures), as blank
    ''' placeholders: the first commit carries no image files. Each read returns a new bitmap,
    ''' as a generated resource module does.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private Function Blank(ByVal Width As Integer, ByVal Height As Integer) As System.Drawing.Bitmap
            Return New System.Drawing.Bitmap(Width, Height)
        End Function

        Friend ReadOnly Property A90() As System.Drawing.Bitmap
            Get
                Return Blank(64, 64)
            End Get
        End Property

        Friend ReadOnly Property L45() As System.Drawing.Bitmap
            Get
                Return Blank(64, 64)
            End Get
        End Property

        Friend ReadOnly Property L135() As System.Drawing.Bitmap
            Get
                Return Blank(64, 64)
            End Get
        End Property

        Friend ReadOnly Property T45() As System.Drawing.Bitmap
            Get
                Return Blank(64, 64)
            End Get
        End Property

        Friend ReadOnly Property T135() As System.Drawing.Bitmap
            Get
                Return Blank(64, 64)
            End Get
        End Property

        Friend ReadOnly Property ButtonUp() As System.Drawing.Bitmap
            Get
                Return Blank(64, 64)
            End Get
        End Property

        Friend ReadOnly Property ButtonDown() As System.Drawing.Bitmap
            Get
                Return Blank(64, 64)
            End Get
        End Property

        Friend ReadOnly Property ButtonLeft() As System.Drawing.Bitmap
            Get
                Return Blank(64, 64)
            End Get
        End Property

        Friend ReadOnly Property ButtonRight() As System.Drawing.Bitmap
            Get
                Return Blank(64, 64)
            End Get
        End Property

        Friend ReadOnly Property Exit1() As System.Drawing.Bitmap
            Get
                Return Blank(64, 64)
            End Get
        End Property

        Friend ReadOnly Property search_loop_512() As System.Drawing.Bitmap
            Get
                Return Blank(64, 64)
            End Get
        End Property

        Friend ReadOnly Property _162001() As System.Drawing.Bitmap
            Get
                Return Blank(64, 64)
            End Get
        End Property

        Friend ReadOnly Property _14X38() As System.Drawing.Bitmap
            Get
                Return Blank(64, 64)
            End Get
        End Property

        Friend ReadOnly Property RF1100logo() As System.Drawing.Bitmap
            Get
                Return Blank(400, 300)
            End Get
        End Property

        Friend ReadOnly Property EvviVik() As System.Drawing.Bitmap
            Get
                Return Blank(400, 300)
            End Get
        End Property

        Friend ReadOnly Property Rhino_100_10_18() As System.Drawing.Bitmap
            Get
                Return Blank(400, 300)
            End Get
        End Property

        Friend ReadOnly Property Rhino_1100_10_18() As System.Drawing.Bitmap
            Get
                Return Blank(400, 300)
            End Get
        End Property

        Friend ReadOnly Property Rhino_1150_10_18() As System.Drawing.Bitmap
            Get
                Return Blank(400, 300)
            End Get
        End Property

        Friend ReadOnly Property Rhino_1350_10_18() As System.Drawing.Bitmap
            Get
                Return Blank(400, 300)
            End Get
        End Property

        Friend ReadOnly Property Rhino_1400_10_18() As System.Drawing.Bitmap
            Get
                Return Blank(400, 300)
            End Get
        End Property

        Friend ReadOnly Property Rhino_145_10_18() As System.Drawing.Bitmap
            Get
                Return Blank(400, 300)
            End Get
        End Property

        Friend ReadOnly Property Rhino_545_10_18() As System.Drawing.Bitmap
            Get
                Return Blank(400, 300)
            End Get
        End Property

        Friend ReadOnly Property Rhino_600_10_18() As System.Drawing.Bitmap
            Get
                Return Blank(400, 300)
            End Get
        End Property

        Friend ReadOnly Property Rhino_900_10_18() As System.Drawing.Bitmap
            Get
                Return Blank(400, 300)
            End Get
        End Property

        Friend ReadOnly Property Rhino_950_10_18() As System.Drawing.Bitmap
            Get
                Return Blank(400, 300)
            End Get
        End Property

        Friend ReadOnly Property Rhino_Stop_10_18() As System.Drawing.Bitmap
            Get
                Return Blank(400, 300)
            End Get
        End Property
    End Module
End Namespace
