' Creates a dimension style for signs when the drawing lacks one, then makes it the current
' dimension style. A text-style helper runs first with the same name that Dimtxsty later looks up.
' One transaction then adds or finds the style record and switches the database to it. An existing
' style keeps its settings, because properties are set only on creation.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices


Public Module Module_DimensionStyle_CsSign


    Public Sub AddDiStyle_CsSign()
        Dim StyleName_CsSign As String = "DIMS - CsSign"

        Dim acCurDb As Database = Core.Application.DocumentManager.MdiActiveDocument.Database

        Call Module_TextStyle1.AddTextStyle(StyleName_Simplex)

        Using acTrans As Transaction = acCurDb.TransactionManager.StartTransaction()

            ' Open the Dimension style table for read
            Dim acDimStyleTbl As DimStyleTable

            acDimStyleTbl = acTrans.GetObject(acCurDb.DimStyleTableId, OpenMode.ForRead)

            Dim acDimStyleId As ObjectId = ObjectId.Null
            ' UpgradeOpen is needed only on this branch, because Add requires the table to be open
            ' for write.
            If Not acDimStyleTbl.Has(StyleName_CsSign) Then
                acDimStyleTbl.UpgradeOpen()
                Dim acDimStyleTblRec As DimStyleTableRecord = New DimStyleTableRecord()

                ' Set the style name
                acDimStyleTblRec.Name = StyleName_CsSign

                ' Set the properties
                acDimStyleTblRec.Dimtxt = 0.04
                acDimStyleTblRec.Dimasz = 0.04
                acDimStyleTblRec.Dimtad = 1
                acDimStyleTblRec.Dimexe = 0.02
                acDimStyleTblRec.Dimtih = False
                acDimStyleTblRec.Dimgap = 0.02
                acDimStyleTblRec.Dimdec = 3
                acDimStyleTblRec.Dimlfac = 1

                ' Dimpost appends m to every measured value, so with Dimdec 3 a length of 2.5
                ' reads 2.500m.
                acDimStyleTblRec.Dimpost = "m"
                acDimStyleTblRec.Dimtxsty = GetTextStyleId(acCurDb, StyleName_Simplex)

                acDimStyleId = acDimStyleTbl.Add(acDimStyleTblRec)
                acTrans.AddNewlyCreatedDBObject(acDimStyleTblRec, True)
            Else
                acDimStyleId = acDimStyleTbl(StyleName_CsSign)
            End If

            Dim acDimStyleTblRec1 As DimStyleTableRecord = CType(acTrans.GetObject(acDimStyleId, OpenMode.ForRead), DimStyleTableRecord)

            ' SetDimstyleData copies the record's values into the current dimension variables,
            ' which setting Dimstyle alone does not do.
            If acDimStyleTblRec1.ObjectId <> acCurDb.Dimstyle Then
                acCurDb.Dimstyle = acDimStyleTblRec1.ObjectId
                acCurDb.SetDimstyleData(acDimStyleTblRec1)
            End If

            acTrans.Commit()

        End Using

    End Sub


End Module
