' Stand-in for the maker's clsAdjustFormAndControl library (scales forms to the screen).
' The report forms are laid out for a 1024 x 768 screen. AdjustForm scales a size, the
' controls of one container and the columns of a list view by the ratio of the primary
' screen's resolution to that design resolution; on a 1024 x 768 screen nothing changes.
Namespace clsAdjustFormAndControl

    Public NotInheritable Class AdjustForm

        ''' <summary>The screen resolution the forms were designed for.</summary>
        Public Const DesignScreenWidth As Integer = 1024
        Public Const DesignScreenHeight As Integer = 768

        Private Sub New()
        End Sub

        Private Shared Function WidthRatio() As Double
            Return Screen.PrimaryScreen.Bounds.Width / DesignScreenWidth
        End Function

        Private Shared Function HeightRatio() As Double
            Return Screen.PrimaryScreen.Bounds.Height / DesignScreenHeight
        End Function

        Private Shared Function FontRatio() As Double
            Return Math.Min(WidthRatio(), HeightRatio())
        End Function

        ''' <summary>
        ''' The design size scaled to the current screen.
        ''' </summary>
        Public Shared Function AdjustSizeByScreenResolution(ByVal designSize As Size) As Size
            Return New Size(CInt(Math.Round(designSize.Width * WidthRatio())), CInt(Math.Round(designSize.Height * HeightRatio())))
        End Function

        ''' <summary>
        ''' Scales the bounds and fonts of the controls directly inside the container (not the
        ''' container itself, and not further down: callers pass each group box on its own, after
        ''' the form). A child that only inherits its container's font gets its own scaled font when
        ''' the container is the form; inside a group box it follows the box's already scaled font.
        ''' </summary>
        Public Shared Sub AdjustControlByScreenResolution(ByVal container As Control)
            If container Is Nothing Then Exit Sub
            Dim ratioX As Double = WidthRatio()
            Dim ratioY As Double = HeightRatio()
            Dim ratioFont As Double = FontRatio()
            If ratioX = 1 AndAlso ratioY = 1 Then Exit Sub

            Dim isTopContainer As Boolean = (container.Parent Is Nothing)
            container.SuspendLayout()
            For Each child As Control In container.Controls
                child.SetBounds(CInt(Math.Round(child.Left * ratioX)), CInt(Math.Round(child.Top * ratioY)), CInt(Math.Round(child.Width * ratioX)), CInt(Math.Round(child.Height * ratioY)))

                If ratioFont <> 1 AndAlso (isTopContainer OrElse child.Font IsNot container.Font) Then
                    Dim oldFont As Font = child.Font
                    child.Font = New Font(oldFont.FontFamily, CSng(oldFont.Size * ratioFont), oldFont.Style, oldFont.Unit, oldFont.GdiCharSet, oldFont.GdiVerticalFont)
                End If
            Next
            container.ResumeLayout()
        End Sub

        ''' <summary>
        ''' Scales the width of every column of the list view; auto-size widths (negative) stay.
        ''' </summary>
        Public Shared Sub AdjustColumnInListviewByScreenResolution(ByVal listView As ListView)
            If listView Is Nothing Then Exit Sub
            Dim ratioX As Double = WidthRatio()
            If ratioX = 1 Then Exit Sub

            For Each column As ColumnHeader In listView.Columns
                If column.Width > 0 Then
                    column.Width = CInt(Math.Round(column.Width * ratioX))
                End If
            Next
        End Sub
    End Class
End Namespace
