Public Class VergeWidths_Dialog_New

    ''' <summary>
    ''' The verge widths jobs read the main alignment and the polylines tagged "VergeWidths".
    ''' </summary>
    Private Sub VergeWidths_Dialog_New_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call UpdateLabel_Count(Lbl_Algn_Chain, CountTaggedPoly_Count("Alignment", "AlignmentMain"))
        Call UpdateLabel_Bool(Lbl_Verge, FindTaggedPolylineByName("VergeWidths", "VergeWidthLines"))
        Call UpdateLabel_Bool(Lbl_Earthworks, FindTaggedPolylineByName("VergeWidths", "EarthworksLines"))
        Call UpdateLabel_Bool(Lbl_Type2, FindTaggedPolylineByName("VergeWidths", "Type2Lines"))
        Call UpdateLabel_Bool(Lbl_Back, FindTaggedPolylineByName("VergeWidths", "BackLines"))
    End Sub
End Class
