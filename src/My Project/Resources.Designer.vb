' My.Resources: blank placeholders for the images of the full product. Each is a transparent
' 16x16 bitmap, made on first use and cached.
Namespace My.Resources

    Friend Module Resources

        Private ReadOnly _Images As New Dictionary(Of String, System.Drawing.Bitmap)

        ''' <summary>
        ''' Returns the cached placeholder for the name, making it on first use.
        ''' </summary>
        Private Function Placeholder(ByVal Name As String) As System.Drawing.Bitmap
            Dim bmp As System.Drawing.Bitmap = Nothing
            If Not _Images.TryGetValue(Name, bmp) Then
                bmp = New System.Drawing.Bitmap(16, 16, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
                Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bmp)
                    g.Clear(System.Drawing.Color.Transparent)
                End Using
                _Images(Name) = bmp
            End If
            Return bmp
        End Function

        Friend ReadOnly Property Add() As System.Drawing.Bitmap
            Get
                Return Placeholder("Add")
            End Get
        End Property

        Friend ReadOnly Property Lightning() As System.Drawing.Bitmap
            Get
                Return Placeholder("Lightning")
            End Get
        End Property

        Friend ReadOnly Property Notes() As System.Drawing.Bitmap
            Get
                Return Placeholder("Notes")
            End Get
        End Property

        Friend ReadOnly Property Print() As System.Drawing.Bitmap
            Get
                Return Placeholder("Print")
            End Get
        End Property

        Friend ReadOnly Property Remove() As System.Drawing.Bitmap
            Get
                Return Placeholder("Remove")
            End Get
        End Property

        Friend ReadOnly Property Terminate() As System.Drawing.Bitmap
            Get
                Return Placeholder("Terminate")
            End Get
        End Property

        Friend ReadOnly Property Thumbs_up() As System.Drawing.Bitmap
            Get
                Return Placeholder("Thumbs_up")
            End Get
        End Property

    End Module

End Namespace
