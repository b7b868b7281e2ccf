' Places one arrowhead block reference interactively. The ArrowHead command first calls
' Blk_ArrowHead to make sure the "ArrowHead" block definition exists: a closed three-point outline
' with a solid hatch, on the arrow layer. It then runs Jig_ArrowHead to preview a reference at the
' cursor. The picked point goes into a new reference in the current space. The module fields
' BlockName_ArrowHead and layerName are shared state: Blk_ArrowHead sets them, and the jig's
' WorldDraw reads the block name, so the definition must be created before the jig starts.
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.GraphicsInterface


Public Module Module_ArrowHead
    ''' <summary>
    ''' Read by Jig_ArrowHead.WorldDraw to find the definition, so it must hold the block name
    ''' before any drag begins.
    ''' </summary>
    Public BlockName_ArrowHead As String
    Public layerName As String
    Public GetCol As Double

    <CommandMethod(NameOf(ArrowHead))>
    Public Sub ArrowHead()
        'Get the current document and database
        Dim acEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim acCurDb As Database
        Dim acDocument As Autodesk.AutoCAD.ApplicationServices.Document = Application.DocumentManager.MdiActiveDocument
        acCurDb = acDocument.Database

        Try

            ' A failed check ends the command before any transaction is opened.
            If Not SecurityCheckResult() Then
                Exit Sub
            End If

            layerName = "DIM Arrow"
            BlockName_ArrowHead = "ArrowHead"
            Dim acUCS = acEditor.CurrentUserCoordinateSystem
            Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction


                ' Blk_ArrowHead runs its own transaction nested inside acTrans, so its new
                ' definition is visible to the lookups below but becomes permanent only when
                ' acTrans commits.
                Blk_ArrowHead(layerName)

                ' Get the block table from the drawing
                Dim acBlkTbl As BlockTable
                ' ObjectId.GetObject opens through the top transaction, which is acTrans here.
                acBlkTbl = acDocument.Database.BlockTableId.GetObject(OpenMode.ForRead)

                ' Open the Block table record of the current space for write
                Dim acBlkTblRec As BlockTableRecord
                ' The current space may be model space or a layout, unlike the definition code,
                ' which always opens model space.
                acBlkTblRec = acTrans.GetObject(acCurDb.CurrentSpaceId, OpenMode.ForWrite)
                Dim ArrowJig As Jig_ArrowHead
                ArrowJig = New Jig_ArrowHead()
                Dim PromptPointRes As PromptPointResult
                PromptPointRes = ArrowJig.StartJig()
                ' Leaving here disposes acTrans uncommitted, which also rolls back a block
                ' definition the nested call had just created.
                If PromptPointRes.Status <> PromptStatus.OK Then
                    acEditor.WriteMessage(vbCrLf & "Jig canceled or failed.")
                    Exit Sub
                End If
                'define the insert point
                Dim INSPt As Point3d = ArrowJig.InsPt
                ' Create a block reference. The jig's point is in world coordinates, so it is taken
                ' into the UCS first and basing the reference to the UCS puts it back on the pick.
                Dim acBlkRef As New BlockReference(INSPt.TransformBy(acUCS.Inverse()), acBlkTbl(BlockName_ArrowHead))
                'Base the block reference to UCS
                acBlkRef.TransformBy(acEditor.CurrentUserCoordinateSystem)
                ' Add the block reference to the current space
                acBlkTblRec.AppendEntity(acBlkRef)
                ' Registering the reference with acTrans ties it to the commit below.
                acTrans.AddNewlyCreatedDBObject(acBlkRef, True)

                acTrans.Commit()
            End Using
        Catch ex As InvalidCastException
            ' Only cast errors are reported here; other exceptions leave the command.
            acEditor.WriteMessage(vbCrLf & "There was an error in input!!!")
        End Try
    End Sub


    ''' <summary>
    ''' Adds the block definition only when the name is missing from the block table, so repeated
    ''' calls leave an existing definition unchanged. The untyped Function returns Object, and the
    ''' value is always Nothing.
    ''' </summary>
    Public Function Blk_ArrowHead(Optional layName As String = "DIM Arrow")

        Dim blkName As String
        blkName = "ArrowHead"
        BlockName_ArrowHead = blkName
        layerName = layName
        Dim acBlkTblRec As BlockTableRecord
        Dim acDocument As Autodesk.AutoCAD.ApplicationServices.Document = Application.DocumentManager.MdiActiveDocument
        Dim acCurDb As Database = acDocument.Database

        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction

            ' Get the block table from the drawing
            Dim acBlkTbl As BlockTable
            acBlkTbl = acTrans.GetObject(acCurDb.BlockTableId,
                                        OpenMode.ForRead)
            ' Open the Block table record Model space for write
            acBlkTblRec = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace),
                                                OpenMode.ForWrite)
            ' AddLay is called before the polyline and hatch are assigned layerName.
            AddLay(layerName, 4)
            ' Set the insertion point for the block
            Dim acPt3d As New Point3d(0, 0, 0)
            ' The outline runs from p2 to the tip at the origin to p1, and is closed back to p2.
            ' p2 and p1 are taken from baseCentre, one unit below the tip, with angles 0 and 180
            ' and distance arR (one sixth).
            Dim baseCentre As New Point3d(0, -1, 0)
            Dim arR = 1.0 / 6.0
            Dim p2 As Point3d = PlrPt(baseCentre, 0, arR)
            Dim p1 As Point3d = PlrPt(baseCentre, 180, arR)
            Dim vertices As Point3dCollection = New Point3dCollection From {p2, acPt3d, p1}
            Dim accPline As New Polyline2d(Poly2dType.SimplePoly, vertices, 0, True, 0.0, 0.0, Nothing)
            ' Colour index 0 is ByBlock, so the outline and fill take the colour of each
            ' reference.
            accPline.ColorIndex = 0
            accPline.Layer = layerName

            'Add the block

            Dim acBlk As BlockTableRecord = New BlockTableRecord()
            ' When the name already exists, accPline and acBlk are never added to the database and
            ' are only disposed below.
            If acBlkTbl.Has(blkName) = False Then
                acBlk.Name = blkName
                ' The table was opened ForRead, so it must be upgraded before Add.
                acBlkTbl.UpgradeOpen()

                ' Add the new block to the block table
                acBlkTbl.Add(acBlk)
                acTrans.AddNewlyCreatedDBObject(acBlk, True)

                ' Add the arrow outline and its solid fill to the block
                acBlk.AppendEntity(accPline)
                acTrans.AddNewlyCreatedDBObject(accPline, True)
                ' The polyline must be in the block first, because its ObjectId becomes valid only
                ' once it has been added to the database.
                Dim objIds As ObjectIdCollection = New ObjectIdCollection From {accPline.ObjectId}
                Dim Hatch1 As New Hatch
                ' The hatch is appended and registered before its pattern and loop are set,
                ' because an associative loop links database-resident objects.
                acBlk.AppendEntity(Hatch1)
                acTrans.AddNewlyCreatedDBObject(Hatch1, True)
                Hatch1.SetDatabaseDefaults()
                Hatch1.SetHatchPattern(HatchPatternType.PreDefined, "SOLID")
                ' Associative keeps the fill tied to the outline if the outline changes.
                Hatch1.Associative = True
                Hatch1.AppendLoop(HatchLoopTypes.Outermost, objIds)
                Hatch1.EvaluateHatch(True)
                Hatch1.ColorIndex = 0
                Hatch1.Layer = layerName
            End If
            accPline.Dispose()
            acBlk.Dispose()
            acBlkTblRec.Dispose()
            acTrans.Commit()
        End Using
        Return Nothing

    End Function

    ''' <summary>
    ''' Drag jig for the insertion point. Editor.Drag calls Sampler for each cursor move and
    ''' WorldDraw for each redraw. Sampler stores the cursor in InsPt, which ArrowHead reads after
    ''' the drag ends. InsPt starts at the world origin.
    ''' </summary>
    Public Class Jig_ArrowHead
        Inherits DrawJig
        Public InsPt As Point3d = New Point3d
        Public acBlkRef As BlockReference
        ''' <summary>
        ''' Holds the latest sampled result until Drag's final result replaces it.
        ''' </summary>
        Dim myPR As PromptPointResult
        Public Function StartJig() As PromptPointResult
            Dim acDoc = Application.DocumentManager.MdiActiveDocument
            Dim acEditor As Editor = acDoc.Editor
            ' Both branches return the same result, so the caller must check the status itself.
            myPR = acEditor.Drag(Me)
            Select Case myPR.Status
                Case PromptStatus.OK
                    Return myPR
                Case Else
                    Return myPR
            End Select
        End Function
        Protected Overrides Function Sampler(prompts As JigPrompts) As SamplerStatus
            myPR = prompts.AcquirePoint(vbCrLf & "Select insert point:")
            ' Returning NoChange when the cursor has not moved skips a needless redraw.
            If myPR.Value.IsEqualTo(InsPt) Then
                Return SamplerStatus.NoChange
            Else
                InsPt = myPR.Value
                Return SamplerStatus.OK
            End If
        End Function
        ''' <summary>
        ''' Each redraw builds a temporary reference at InsPt in a short transaction used only to
        ''' look up the definition's id. The reference is never added to the database and is
        ''' disposed after it is drawn.
        ''' </summary>
        Protected Overrides Function WorldDraw(draw As WorldDraw) As Boolean
            Dim acDocument As Autodesk.AutoCAD.ApplicationServices.Document = Application.DocumentManager.MdiActiveDocument
            Dim acCurDb As Database = acDocument.Database
            Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction
                Dim acBlkTbl As BlockTable
                acBlkTbl = acTrans.GetObject(acCurDb.BlockTableId,
                                        OpenMode.ForRead)
                acBlkRef = New BlockReference(InsPt, acBlkTbl(BlockName_ArrowHead))
                draw.Geometry.Draw(acBlkRef)
                acBlkRef.Dispose()
                acTrans.Commit()
            End Using
        End Function
    End Class


End Module
