' Draws a line in model space from (0,0,0) to (10,10,10), and a green second line from the same
' start to the computed midpoint. The MidPoint command opens the block table and the model space
' record in one transaction, appends both lines and commits. MidPointFunc finds the midpoint by
' going half the distance along the unit direction from start to end.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Public Module Module_Math_MidPoint

    <CommandMethod("MidPoint")>
    Public Sub MidPoint()
        Dim doc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database

        ' Start a transaction
        Using Trans As Transaction = db.TransactionManager.StartTransaction

            Dim BlockTable As BlockTable = Trans.GetObject(db.BlockTableId, OpenMode.ForRead)
            Dim BTRecord As BlockTableRecord = Trans.GetObject(BlockTable(BlockTableRecord.ModelSpace), OpenMode.ForWrite)

            ' Define Points:
            Dim ptStart As New Point3d(0, 0, 0)
            Dim ptEnd As New Point3d(10, 10, 10)
            '...get midpoint:
            Dim ptMid As Point3d = MidPointFunc(ptStart, ptEnd)
            ' Print line
            Dim Line As New Line
            Line.StartPoint = ptStart
            Line.EndPoint = ptEnd
            BTRecord.AppendEntity(Line)
            ' Registering the line with the transaction lets the commit write it to the database.
            Trans.AddNewlyCreatedDBObject(Line, True)
            ' Print a line to the midpoint
            Dim midLine As New Line
            midLine.StartPoint = ptStart
            midLine.EndPoint = ptMid
            midLine.ColorIndex = 3
            BTRecord.AppendEntity(midLine)
            Trans.AddNewlyCreatedDBObject(midLine, True)

            Line.Dispose()

            Trans.Commit()
        End Using

    End Sub


    Public Function MidPointFunc(StPt As Point3d, EndPt As Point3d) As Point3d

        ' Example: from (0,0,0) to (10,10,10) the distance is about 17.32, half is 8.66, and the
        ' unit vector scaled by 8.66 gives (5,5,5).
        Dim vec As Vector3d = StPt.GetVectorTo(EndPt).GetNormal
        Dim dist As Double = StPt.DistanceTo(EndPt) / 2
        Dim midPt As Point3d = StPt + (vec * dist)

        MidPointFunc = midPt
    End Function


End Module
