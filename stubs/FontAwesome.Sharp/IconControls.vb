' Stand-in for the FontAwesome.Sharp package (not served here): the icon button and picture box
' that the designers use. No icon font is here, so each control draws a round placeholder mark of
' IconSize in IconColor where the glyph would be.
Namespace FontAwesome.Sharp

    ''' <summary>The glyphs the designers and forms name.</summary>
    Public Enum IconChar
        None
        AngleDoubleRight
        Cogs
        Database
        FolderPlus
        Home
        Link
        Registered
        Server
        Uniregistry
        WindowClose
        WindowMinimize
    End Enum

    Public Enum IconFont
        Auto
    End Enum

    Friend Module IconMark
        ''' <summary>A Size x Size bitmap with the placeholder mark in MarkColor.</summary>
        Public Function Draw(Size As Integer, MarkColor As Color) As Bitmap
            Dim Bild As New Bitmap(Math.Max(Size, 1), Math.Max(Size, 1))
            Using g As Graphics = Graphics.FromImage(Bild), Pinsel As New SolidBrush(MarkColor)
                g.FillEllipse(Pinsel, 2, 2, Bild.Width - 4, Bild.Height - 4)
            End Using
            Return Bild
        End Function
    End Module

    Public Class IconButton
        Inherits Button

        Private mIconChar As IconChar
        Private mIconColor As Color = Color.Black
        Private mIconSize As Integer = 48

        Public Property IconFont As IconFont
        Public Property Rotation As Double

        Public Property IconChar As IconChar
            Get
                Return mIconChar
            End Get
            Set(value As IconChar)
                mIconChar = value
                Image = IconMark.Draw(mIconSize, mIconColor)
            End Set
        End Property

        Public Property IconColor As Color
            Get
                Return mIconColor
            End Get
            Set(value As Color)
                mIconColor = value
                Image = IconMark.Draw(mIconSize, mIconColor)
            End Set
        End Property

        Public Property IconSize As Integer
            Get
                Return mIconSize
            End Get
            Set(value As Integer)
                mIconSize = value
                Image = IconMark.Draw(mIconSize, mIconColor)
            End Set
        End Property
    End Class

    Public Class IconPictureBox
        Inherits PictureBox

        Private mIconSize As Integer = 32

        Public Property IconChar As IconChar
        Public Property IconFont As IconFont
        Public Property Rotation As Double

        ''' <summary>The same value as ForeColor, so colouring either colours the mark.</summary>
        Public Property IconColor As Color
            Get
                Return ForeColor
            End Get
            Set(value As Color)
                ForeColor = value
            End Set
        End Property

        Public Property IconSize As Integer
            Get
                Return mIconSize
            End Get
            Set(value As Integer)
                mIconSize = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnForeColorChanged(e As EventArgs)
            MyBase.OnForeColorChanged(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(pe As PaintEventArgs)
            MyBase.OnPaint(pe)
            Using Bild As Bitmap = IconMark.Draw(mIconSize, ForeColor)
                pe.Graphics.DrawImage(Bild, 0, 0)
            End Using
        End Sub
    End Class

End Namespace
