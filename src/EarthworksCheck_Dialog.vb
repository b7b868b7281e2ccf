Public Class EarthworksCheck_Dialog

    ''' <summary>
    ''' Earthworks needs exactly one 2D polyline per "Alignment" tag; the 3D ones give the levels.
    ''' Heights on the 2D lines show "Fail".
    ''' </summary>
    Private Sub EarthworksCheck_Dialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call UpdateLabel_Count(Lbl_Algn_Chain, CountTaggedPoly_Count("Alignment", "AlignmentMain"))
        Call UpdateLabel_Count(Lbl_Algn_Top, CountTaggedPoly_Count("Alignment", "SlopeTop"))
        Call UpdateLabel_Count(Lbl_Algn_Back, CountTaggedPoly_Count("Alignment", "SlopeBack"))
        Call UpdateLabel_OkFail(Lbl_Algn_Z, DoesPolyHaveZValue("Alignment", "AlignmentMain") OrElse DoesPolyHaveZValue("Alignment", "SlopeTop") OrElse DoesPolyHaveZValue("Alignment", "SlopeBack"))

        Call UpdateLabel_Bool(Lbl_Algn3D_Chain, FindTaggedPolylineByName("Alignment", "AlignmentMain_3D"))
        Call UpdateLabel_Bool(Lbl_Algn3D_Top, FindTaggedPolylineByName("Alignment", "SlopeTop_3D"))
        Call UpdateLabel_Bool(Lbl_Algn3D_Back, FindTaggedPolylineByName("Alignment", "SlopeBack_3D"))
    End Sub
End Class
