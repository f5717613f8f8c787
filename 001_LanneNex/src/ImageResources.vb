Namespace Global

    ''' <summary>
    ''' Placeholders for the program's missing art: blank white images of the size they are shown at.
    ''' </summary>
    Friend NotInheritable Class ImageResources

        ''' <summary>
        ''' Each call makes a new bitmap that the caller then owns, so two reads of the same
        ''' property never share one image. It is cleared to white because a new Bitmap starts out
        ''' transparent.
        ''' </summary>
        Private Shared Function Blank(ByVal width As Integer, ByVal height As Integer) As Image
            Dim image As New Bitmap(width, height)
            Using g As Graphics = Graphics.FromImage(image)
                g.Clear(Color.White)
            End Using
            Return image
        End Function

        ''' <summary>
        ''' A is a method rather than a property, but it works the same way and is 220 wide by 271
        ''' high.
        ''' </summary>
        Public Shared Function A() As Image
            Return Blank(220, 271)
        End Function

        Public Shared ReadOnly Property MK() As Image
            Get
                Return Blank(615, 355)
            End Get
        End Property

        Public Shared ReadOnly Property Logo() As Image
            Get
                Return Blank(194, 212)
            End Get
        End Property

        ''' <summary>
        ''' The four 64 by 64 images from here on differ only in name, and each read still makes its
        ''' own copy.
        ''' </summary>
        Public Shared ReadOnly Property _Database() As Image
            Get
                Return Blank(64, 64)
            End Get
        End Property

        Public Shared ReadOnly Property FindDatabase() As Image
            Get
                Return Blank(64, 64)
            End Get
        End Property

        Public Shared ReadOnly Property email() As Image
            Get
                Return Blank(64, 64)
            End Get
        End Property

        Public Shared ReadOnly Property Parents() As Image
            Get
                Return Blank(64, 64)
            End Get
        End Property

        ''' <summary>
        ''' SaveImage, ExitImage and _34 are the same 16 by 16 white square.
        ''' </summary>
        Public Shared ReadOnly Property SaveImage() As Image
            Get
                Return Blank(16, 16)
            End Get
        End Property

        Public Shared ReadOnly Property ExitImage() As Image
            Get
                Return Blank(16, 16)
            End Get
        End Property

        Public Shared ReadOnly Property _34() As Image
            Get
                Return Blank(16, 16)
            End Get
        End Property

        Public Shared ReadOnly Property _17__2_() As Image
            Get
                Return Blank(476, 294)
            End Get
        End Property

        ''' <summary>
        ''' GetSearchImage and GetSaveImage both return 48 by 48 images, bigger than the 16 by 16
        ''' SaveImage property.
        ''' </summary>
        Public Shared Function GetSearchImage() As Image
            Return Blank(48, 48)
        End Function

        Public Shared Function GetSaveImage() As Image
            Return Blank(48, 48)
        End Function

    End Class
End Namespace
