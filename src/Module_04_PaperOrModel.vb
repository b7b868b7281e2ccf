Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime


Public Module Module_04_PaperOrModel

    <CommandMethod("PaperOrModel")>
    Public Sub PaperOrModel()
        ' Get the current document and database
        Dim acDoc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDoc.Database
        Dim Ed As Editor = acDoc.Editor
        Dim UCS As Matrix3d = Ed.CurrentUserCoordinateSystem
        ' Start a transaction
        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()
            Dim acBlkTblRec As BlockTableRecord
            acBlkTblRec = acTrans.GetObject(acCurDb.CurrentSpaceId, OpenMode.ForWrite)

            InModelSpaceIsTrue()

            acTrans.Commit()
        End Using
    End Sub

    ''' <summary>
    ''' Reads only system variables and writes a message on every call, so it needs an active
    ''' document but no transaction.
    ''' </summary>
    Public Function InModelSpaceIsTrue() As Boolean
        Dim InModelSpace As Boolean = False

        Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

        ' GetSystemVariable returns Object, so CInt converts it before comparing.
        Dim tilemode As Integer = CInt(Core.Application.GetSystemVariable("TILEMODE")) '// 1 = yes, 0 = no
        Dim curVport As Integer = CInt(Core.Application.GetSystemVariable("CVPORT")) '// current viewport

        ' And binds tighter than OrElse: model space means TILEMODE 1, or TILEMODE 0 with a
        ' layout viewport current (CVPORT other than 1); CVPORT 1 is the paper space viewport.
        If tilemode = 1 OrElse tilemode = 0 And curVport <> 1 Then
            '// in Model Space
            InModelSpace = True
            ed.WriteMessage(vbLf & "You are in model space.")
        Else
            '// in Paper Space itself
            InModelSpace = False
            ed.WriteMessage(vbLf & "You are in a paper space viewport.")
        End If

        'Return statement
        InModelSpaceIsTrue = InModelSpace
    End Function

End Module
