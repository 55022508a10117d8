' Stand-in for the host's clsAdjustFormAndControl assembly: scales forms designed for 1024x768 to the screen.

Namespace clsAdjustFormAndControl

    Public Class AdjustForm

        Private Const DESIGN_WIDTH As Single = 1024
        Private Const DESIGN_HEIGHT As Single = 768

        ' Screen size / design size; the smaller of the width and height ratios, so a form always fits.
        Private Shared Function Ratio() As Single
            Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
            Return Math.Min(area.Width / DESIGN_WIDTH, area.Height / DESIGN_HEIGHT)
        End Function

        ''' <summary>A design size scaled to the screen.</summary>
        Public Shared Function AdjustSizeByScreenResolution(ByVal designSize As Size) As Size
            Dim r As Single = Ratio()
            Return New Size(CInt(designSize.Width * r), CInt(designSize.Height * r))
        End Function

        ''' <summary>Scales the bounds and fonts of the control's direct children. Not recursive: the callers call it
        ''' once for the form and once more for each container (group box, panel) whose children need it.</summary>
        Public Shared Sub AdjustControlByScreenResolution(ByVal ctl As Control)
            Dim r As Single = Ratio()
            If r = 1 Then Exit Sub
            For Each child As Control In ctl.Controls
                child.SetBounds(CInt(child.Left * r), CInt(child.Top * r), CInt(child.Width * r), CInt(child.Height * r))
                child.Font = New Font(child.Font.FontFamily, child.Font.Size * r, child.Font.Style, child.Font.Unit)
            Next
        End Sub

        ''' <summary>Scales the column widths of a ListView.</summary>
        Public Shared Sub AdjustColumnInListviewByScreenResolution(ByVal lvw As ListView)
            Dim r As Single = Ratio()
            For Each col As ColumnHeader In lvw.Columns
                col.Width = CInt(col.Width * r)
            Next
        End Sub

    End Class

End Namespace
