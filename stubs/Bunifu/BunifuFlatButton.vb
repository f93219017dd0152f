' Stand-in for the third-party Bunifu flat button control, which no package registry serves.
' A plain Control that paints its colours, icon and text, with only the members the program sets.

Namespace Bunifu.Framework.UI
    Public Class BunifuFlatButton
        Inherits Control

        Private hovering As Boolean

        Public Property Normalcolor As Color = Color.SeaGreen
        Public Property Activecolor As Color = Color.SeaGreen
        Public Property OnHovercolor As Color = Color.DarkGreen
        Public Property OnHoverTextColor As Color = Color.White
        Public Property Textcolor As Color = Color.White
        Public Property DisabledColor As Color = Color.Gray
        Public Property Iconcolor As Color = Color.Transparent
        ''' <summary>
        ''' Starts as a blank image, so a new button's icon can be disposed before one is set.
        ''' </summary>
        Public Property Iconimage As Image = New Bitmap(1, 1)
        Public Property Iconimage_right As Image
        Public Property Iconimage_right_Selected As Image
        Public Property Iconimage_Selected As Image
        ''' <summary>
        ''' The icon's height as a percentage of the button's height.
        ''' </summary>
        Public Property IconZoom As Double = 90
        Public Property IconVisible As Boolean = True
        Public Property IconMarginLeft As Integer
        Public Property IconMarginRight As Integer
        Public Property IconRightVisible As Boolean
        Public Property IconRightZoom As Double
        Public Property TextAlign As ContentAlignment = ContentAlignment.MiddleLeft
        Public Property TextFont As Font = New Font("Microsoft Sans Serif", 9.75!)
        ''' <summary>
        ''' BorderRadius, IsTab and the right-hand icon properties are only stored here and never
        ''' drawn or acted on, whereas the Bunifu button rounds its corners by BorderRadius.
        ''' </summary>
        Public Property BorderRadius As Integer
        Public Property IsTab As Boolean
        Public Property selected As Boolean

        Public Property ButtonText As String
            Get
                Return Text
            End Get
            Set(value As String)
                Text = value
            End Set
        End Property

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
            Cursor = Cursors.Hand
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            Invalidate()
            MyBase.OnTextChanged(e)
        End Sub

        Protected Overrides Sub OnMouseEnter(e As EventArgs)
            hovering = True
            Invalidate()
            MyBase.OnMouseEnter(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            hovering = False
            Invalidate()
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim back As Color = If(Not Enabled, DisabledColor, If(hovering, OnHovercolor, If(selected, Activecolor, Normalcolor)))
            e.Graphics.Clear(back)
            Dim textLeft As Integer = IconMarginLeft
            If IconVisible AndAlso IconZoom > 0 AndAlso Iconimage IsNot Nothing Then
                Dim side As Integer = CInt(Height * IconZoom / 100)
                e.Graphics.DrawImage(Iconimage, IconMarginLeft, (Height - side) \ 2, side, side)
                textLeft += side + IconMarginRight
            End If
            Dim flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak Or TextFormatFlags.EndEllipsis
            If TextAlign = ContentAlignment.MiddleCenter OrElse TextAlign = ContentAlignment.TopCenter OrElse TextAlign = ContentAlignment.BottomCenter Then flags = flags Or TextFormatFlags.HorizontalCenter
            TextRenderer.DrawText(e.Graphics, Text, TextFont, New Rectangle(textLeft + 2, 0, Width - textLeft - 2, Height), If(hovering, OnHoverTextColor, Textcolor), flags)
        End Sub
    End Class
End Namespace
