' Stand-in for the FontAwesome.Sharp icon library, which no registry serves here.
' It has no icon font: IconButton and IconPictureBox are a plain Button and PictureBox that keep
' the icon settings; a button shows no icon, a picture box fills itself with IconColor.

Namespace FontAwesome.Sharp

    Public Enum IconChar
        None = 0
        FolderPlus
        Link
        Server
        WindowClose
        WindowMinimize
    End Enum

    Public Enum IconFont
        Auto = 0
        Solid
        Regular
        Brands
    End Enum

    Public Class IconButton
        Inherits Button
        Public Property IconChar As IconChar
        Public Property IconColor As Color = Color.Black
        Public Property IconFont As IconFont
        Public Property IconSize As Integer = 48
    End Class

    Public Class IconPictureBox
        Inherits PictureBox
        Public Property IconChar As IconChar
        Public Property IconFont As IconFont
        Public Property IconSize As Integer = 32
        Public Property IconColor As Color
            Get
                Return BackColor
            End Get
            Set(value As Color)
                BackColor = value
            End Set
        End Property
    End Class

End Namespace
