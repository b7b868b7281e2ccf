Imports adWin = Autodesk.AutoCAD.ApplicationServices
Imports ac = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports acDb = Autodesk.AutoCAD.DatabaseServices
Imports acEd = Autodesk.AutoCAD.EditorInput
Imports acGi = Autodesk.AutoCAD.GraphicsInterface
Imports acCm = Autodesk.AutoCAD.Colors
Imports acGe = Autodesk.AutoCAD.Geometry
Imports acBr = Autodesk.AutoCAD.BoundaryRepresentation
Imports acRt = Autodesk.AutoCAD.Runtime

Module Module_DimensionStyle_Gantry
    'Add a new DimStyle named "DIMS - Gantry" if it does not exist
    Public Sub AddDiStyle_Gantry()
        Dim DimStyleName As String
        ' An existing style of this name is reused unchanged and made current; the settings below
        ' apply only when it is created.
        DimStyleName = "DIMS - Gantry"


        Dim db As acDb.Database = _
        adWin.Core.Application.DocumentManager.MdiActiveDocument.Database

        Call AddTextStyle(StyleName_Arial)

        Using tr As acDb.Transaction = db.TransactionManager.StartTransaction
            'Get Pointer to DimStyle Table
            Dim DimStyleTT As acDb.DimStyleTable = _
                tr.GetObject(db.DimStyleTableId, acDb.OpenMode.ForRead)

            Dim DimStyleTableRecordId As acDb.ObjectId = acDb.ObjectId.Null

            'Check if a DimStyle with given name exists
            If Not DimStyleTT.Has(DimStyleName) Then
                'DimStyle record does not exist, so open it for write
                DimStyleTT.UpgradeOpen()

                Dim DimStyleTableRecord As New acDb.DimStyleTableRecord()
                'Assign a name to the new DimStyle
                DimStyleTableRecord.Name = DimStyleName

                'Set new DimStyle parameters
                DimStyleTableRecord.Dimtxt = 0.1 'text height
                ' Sizes are in drawing units, with arrows at 0.15 and text at 0.1.
                DimStyleTableRecord.Dimasz = 0.15 ' dim line arrow size
                DimStyleTableRecord.Dimtad = 1 ' dimtad=True
                DimStyleTableRecord.Dimexe = 0.08 ' extend beyond dim line. default=0.18
                DimStyleTableRecord.Dimtih = False ' dimtih=off
                DimStyleTableRecord.Dimgap = 0.06
                ' Two decimals are always shown, so a length of 12.5 reads "12.50m".
                DimStyleTableRecord.Dimdec = 2
                ' With factor 1 and the "m" suffix, one drawing unit is shown as one metre.
                DimStyleTableRecord.Dimlfac = 1 'linear measurement scale
                DimStyleTableRecord.Dimpost = "m" 'text suffix

                'link to the Arial TextStyle
                DimStyleTableRecord.Dimtxsty = GetTextStyleId(db, StyleName_Arial)

                'Add the new DimStyle to the DimStyle table
                '  and to the transaction
                DimStyleTableRecordId = DimStyleTT.Add(DimStyleTableRecord)
                tr.AddNewlyCreatedDBObject(DimStyleTableRecord, True)


            Else
                'DimStyle record already exists so get its Id
                DimStyleTableRecordId = DimStyleTT(DimStyleName)
            End If

            'Open DimStyleTableRecord for Read
            Dim DimStyleTableRecordForRead As acDb.DimStyleTableRecord = _
                tr.GetObject(DimStyleTableRecordId, acDb.OpenMode.ForRead)

            'Set the defaults DimStyle to the new DimStyle if needed
            If DimStyleTableRecordForRead.ObjectId <> db.Dimstyle Then
                ' Changing the id alone does not change the current dimension variables;
                ' SetDimstyleData copies the style's values into them so new dimensions use it.
                db.Dimstyle = DimStyleTableRecordForRead.ObjectId
                db.SetDimstyleData(DimStyleTableRecordForRead)
            End If

            ' Without Commit, a style created here is discarded and the current style is not
            ' saved.
            tr.Commit()

        End Using
    End Sub

End Module
