Imports adWin = Autodesk.AutoCAD.ApplicationServices
Imports ac = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports acDb = Autodesk.AutoCAD.DatabaseServices
Imports acEd = Autodesk.AutoCAD.EditorInput
Imports acGi = Autodesk.AutoCAD.GraphicsInterface
Imports acCm = Autodesk.AutoCAD.Colors
Imports acGe = Autodesk.AutoCAD.Geometry
Imports acBr = Autodesk.AutoCAD.BoundaryRepresentation
Imports acRt = Autodesk.AutoCAD.Runtime

Module Module_GetTextStyleId
    'Add a new DimStyle named (Size & "x") if it does not exist
    Public Sub AddDimStyle_Xheight(ByVal Size As Double, ByVal DecimalPlaces As Double)
        ' A style already carrying this name is reused as it stands, so a different DecimalPlaces
        ' for the same Size leaves it unchanged.
        Dim DimStyleName As String
        ' Size is formatted with the current culture, so 2.5 gives "2.5x".
        DimStyleName = Size.ToString & "x"

        Dim db As acDb.Database = _
        adWin.Core.Application.DocumentManager.MdiActiveDocument.Database

        Using tr As acDb.Transaction = db.TransactionManager.StartTransaction
            'Get Pointer to DimStyle Table
            Dim DimStyleTT As acDb.DimStyleTable = _
                tr.GetObject(db.DimStyleTableId, acDb.OpenMode.ForRead)

            ' Both branches below assign the id before it is read.
            Dim DimStyleTableRecordId As acDb.ObjectId = acDb.ObjectId.Null

            'Check if a DimStyle with given name exists
            If Not DimStyleTT.Has(DimStyleName) Then
                'DimStyle record does not exist, so open it for write
                DimStyleTT.UpgradeOpen()

                Dim DimStyleTableRecord As New acDb.DimStyleTableRecord()
                'Assign a name to the new DimStyle
                DimStyleTableRecord.Name = DimStyleName

                'Set new DimStyle parameters
                DimStyleTableRecord.Dimtxt = 1.5 'text height
                DimStyleTableRecord.Dimasz = 2 ' dim line arrow size
                DimStyleTableRecord.Dimtad = 1 ' dimtad=On
                DimStyleTableRecord.Dimtih = False ' dimtih=off
                DimStyleTableRecord.Dimgap = 0.5
                ' The Double is converted to Integer on assignment, with halves rounded to even,
                ' so 2.5 gives 2.
                DimStyleTableRecord.Dimdec = DecimalPlaces
                ' Measured lengths are scaled by Size / 4. For example, Size 8 gives factor 2, so
                ' a 10-unit line reads 20.
                DimStyleTableRecord.Dimlfac = Size / 4
                ' This suffix follows every value, so the line above reads "20 (8x)".
                DimStyleTableRecord.Dimpost = " (" & DimStyleName & ")"
                'link to the Simplex TextStyle
                DimStyleTableRecord.Dimtxsty = GetTextStyleId(db, "Simplex")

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

            tr.Commit()

        End Using
    End Sub
    'Get the TextStyle ObjectId if a TextStyle with stylename exists
    'If the TextStyle does not exists, add styleName to TextStyle Table.
    'and then return the ObjectId
    Public Function GetTextStyleId(ByVal db As acDb.Database, ByVal styleName As String) As acDb.ObjectId
        'Open the TextStyle Table
        Dim tsTbl As acDb.TextStyleTable = db.TextStyleTableId.GetObject(acDb.OpenMode.ForRead)
        ' This must run inside a started transaction, because the new record is added to the
        ' database's top transaction and is kept only if that transaction commits.
        If tsTbl.Has(styleName) Then
            ' if style already exists return its ObjectId
            Return tsTbl(styleName)
        Else
            ' if style does not exist, create a new one and return its ObjectId
            Dim tsTblRec As New acDb.TextStyleTableRecord
            ' Only the name is set, so the font file and width keep the values of a new record.
            tsTblRec.Name = styleName
            ' reopen the table for write
            tsTbl.UpgradeOpen()
            ' add the new record to the table's collection
            tsTbl.Add(tsTblRec)
            ' add the new record to the transaction
            db.TransactionManager.AddNewlyCreatedDBObject(tsTblRec, True)
            ' return the new record's ObjectId
            Return tsTblRec.ObjectId
        End If
    End Function


End Module
