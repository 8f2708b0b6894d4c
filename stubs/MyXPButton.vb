' Stand-in for the maker's MyXPButton library (a styled WinForms button).
' MyXPButton.MyXPButton is a System.Windows.Forms.Button that paints its face as a vertical
' gradient from ButtonColorA (top) to ButtonColorB (bottom), so the colours the forms set
' (for example the "selected" colour of frmDisplayOrderDetail) show. Click, PerformClick,
' Enabled, Text, Image and ImageAlign are the Button's own.
Imports System.Drawing.Drawing2D

Namespace MyXPButton

    ''' <summary>
    ''' Holds the two enums the designers name as MyXPButton.emunType.BtnShape and
    ''' MyXPButton.emunType.XPStyle. A class, so that `Imports MyXPButton.EmunType` also resolves.
    ''' </summary>
    Public NotInheritable Class emunType

        Private Sub New()
        End Sub

        Public Enum BtnShape
            Rectangle = 0
        End Enum

        ''' <summary>
        ''' Visual styles the designers pick. The stand-in keeps the value; only FormFlat (one
        ''' flat colour, ButtonColorA) and FadedOut (lighter colours) change how the face is painted.
        ''' </summary>
        Public Enum XPStyle
            [Default] = 0
            Standard
            Office
            Gel
            Omni
            NoBorderOverlay
            BorderOverlay
            SilverStyle_VB
            SilverStyle_NET
            VistaBlack
            VistaBlue
            VistaStyle
            TextPictureEnabledDisabled
            TextPictureEnabled
            FullColor
            FadedOut
            DefaultStyle
            Silver
            Office2007
            OliveGreen
            FormFlat
        End Enum
    End Class

    Public Class MyXPButton
        Inherits Button

        Private _adjustImageLocation As Point = Point.Empty
        Private _btnShape As emunType.BtnShape = emunType.BtnShape.Rectangle
        Private _btnStyle As emunType.XPStyle = emunType.XPStyle.Default
        Private _buttonColorA As Color = Color.FromArgb(250, 250, 248)
        Private _buttonColorB As Color = Color.FromArgb(240, 240, 234)
        Private isMouseOver As Boolean
        Private isMouseDown As Boolean

        Public Sub New()
            MyBase.New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        ''' <summary>
        ''' Offset, in pixels, added to the image's position after ImageAlign has placed it.
        ''' </summary>
        Public Property AdjustImageLocation() As Point
            Get
                Return _adjustImageLocation
            End Get
            Set(ByVal value As Point)
                _adjustImageLocation = value
                Invalidate()
            End Set
        End Property

        Public Property BtnShape() As emunType.BtnShape
            Get
                Return _btnShape
            End Get
            Set(ByVal value As emunType.BtnShape)
                _btnShape = value
                Invalidate()
            End Set
        End Property

        Public Property BtnStyle() As emunType.XPStyle
            Get
                Return _btnStyle
            End Get
            Set(ByVal value As emunType.XPStyle)
                _btnStyle = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Top colour of the button face.</summary>
        Public Property ButtonColorA() As Color
            Get
                Return _buttonColorA
            End Get
            Set(ByVal value As Color)
                _buttonColorA = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Bottom colour of the button face.</summary>
        Public Property ButtonColorB() As Color
            Get
                Return _buttonColorB
            End Get
            Set(ByVal value As Color)
                _buttonColorB = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
            isMouseOver = True
            Invalidate()
            MyBase.OnMouseEnter(e)
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            isMouseOver = False
            isMouseDown = False
            Invalidate()
            MyBase.OnMouseLeave(e)
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal mevent As MouseEventArgs)
            If mevent.Button = MouseButtons.Left Then
                isMouseDown = True
                Invalidate()
            End If
            MyBase.OnMouseDown(mevent)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal mevent As MouseEventArgs)
            isMouseDown = False
            Invalidate()
            MyBase.OnMouseUp(mevent)
        End Sub

        Protected Overrides Sub OnPaint(ByVal pevent As PaintEventArgs)
            Dim g As Graphics = pevent.Graphics
            Dim faceRect As New Rectangle(0, 0, Math.Max(1, Width - 1), Math.Max(1, Height - 1))

            ' The parent shows round the face, as a Button does.
            If Parent IsNot Nothing Then
                g.Clear(Parent.BackColor)
            Else
                g.Clear(SystemColors.Control)
            End If

            Dim topColor As Color = _buttonColorA
            Dim bottomColor As Color = _buttonColorB
            If _btnStyle = emunType.XPStyle.FormFlat Then
                bottomColor = topColor
            ElseIf _btnStyle = emunType.XPStyle.FadedOut Then
                topColor = BlendColor(topColor, Color.White, 0.4)
                bottomColor = BlendColor(bottomColor, Color.White, 0.4)
            End If
            If Not Enabled Then
                topColor = BlendColor(topColor, SystemColors.Control, 0.6)
                bottomColor = BlendColor(bottomColor, SystemColors.Control, 0.6)
            ElseIf isMouseDown Then
                Dim swapColor As Color = topColor
                topColor = bottomColor
                bottomColor = swapColor
            ElseIf isMouseOver Then
                topColor = BlendColor(topColor, Color.White, 0.3)
                bottomColor = BlendColor(bottomColor, Color.White, 0.3)
            End If

            Using faceBrush As New LinearGradientBrush(New Rectangle(0, 0, Math.Max(1, Width), Math.Max(1, Height)), topColor, bottomColor, LinearGradientMode.Vertical)
                g.FillRectangle(faceBrush, faceRect)
            End Using

            Dim borderColor As Color = If(Enabled, Color.FromArgb(0, 60, 116), SystemColors.GrayText)
            Using borderPen As New Pen(borderColor)
                g.DrawRectangle(borderPen, faceRect)
            End Using

            Dim contentRect As Rectangle = Rectangle.Inflate(New Rectangle(0, 0, Width, Height), -Padding.Horizontal \ 2 - 3, -Padding.Vertical \ 2 - 3)

            If Image IsNot Nothing Then
                Dim imageLocation As Point = AlignRectangle(Image.Size, contentRect, ImageAlign)
                imageLocation.Offset(_adjustImageLocation)
                If Enabled Then
                    g.DrawImage(Image, New Rectangle(imageLocation, Image.Size))
                Else
                    ControlPaint.DrawImageDisabled(g, Image, imageLocation.X, imageLocation.Y, topColor)
                End If
            End If

            Dim textFlags As TextFormatFlags = TextFormatFlags.WordBreak Or TextFormatFlags.EndEllipsis Or ToTextFormatFlags(TextAlign)
            If Not ShowKeyboardCues Then textFlags = textFlags Or TextFormatFlags.HidePrefix
            Dim textColor As Color = If(Enabled, ForeColor, SystemColors.GrayText)
            TextRenderer.DrawText(g, Text, Font, contentRect, textColor, textFlags)

            If Focused AndAlso ShowFocusCues Then
                ControlPaint.DrawFocusRectangle(g, Rectangle.Inflate(faceRect, -2, -2))
            End If
        End Sub

        Private Shared Function BlendColor(ByVal baseColor As Color, ByVal mixColor As Color, ByVal mixPart As Double) As Color
            Return Color.FromArgb(CInt(baseColor.R + (CInt(mixColor.R) - baseColor.R) * mixPart), CInt(baseColor.G + (CInt(mixColor.G) - baseColor.G) * mixPart), CInt(baseColor.B + (CInt(mixColor.B) - baseColor.B) * mixPart))
        End Function

        Private Shared Function AlignRectangle(ByVal itemSize As Size, ByVal area As Rectangle, ByVal align As ContentAlignment) As Point
            Dim x As Integer = area.Left
            Dim y As Integer = area.Top
            Select Case align
                Case ContentAlignment.TopCenter, ContentAlignment.MiddleCenter, ContentAlignment.BottomCenter
                    x = area.Left + (area.Width - itemSize.Width) \ 2
                Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
                    x = area.Right - itemSize.Width
            End Select
            Select Case align
                Case ContentAlignment.MiddleLeft, ContentAlignment.MiddleCenter, ContentAlignment.MiddleRight
                    y = area.Top + (area.Height - itemSize.Height) \ 2
                Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight
                    y = area.Bottom - itemSize.Height
            End Select
            Return New Point(x, y)
        End Function

        Private Shared Function ToTextFormatFlags(ByVal align As ContentAlignment) As TextFormatFlags
            Dim flags As TextFormatFlags
            Select Case align
                Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft
                    flags = TextFormatFlags.Left
                Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
                    flags = TextFormatFlags.Right
                Case Else
                    flags = TextFormatFlags.HorizontalCenter
            End Select
            Select Case align
                Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight
                    flags = flags Or TextFormatFlags.Top
                Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight
                    flags = flags Or TextFormatFlags.Bottom
                Case Else
                    flags = flags Or TextFormatFlags.VerticalCenter
            End Select
            Return flags
        End Function
    End Class
End Namespace
