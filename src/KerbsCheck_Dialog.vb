Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Public Class KerbsCheck_Dialog

    ''' <summary>
    ''' Each tag gets its own full pass over model space, so the drawing is scanned three times
    ''' while the dialog opens.
    ''' </summary>
    Private Sub KerbsCheck_Dialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim count_AlgnChain As Double = CountTaggedPoly_Count("AlignmentMain")
        Dim count_AlgnTop As Double = CountTaggedPoly_Count("SlopeTop")
        Dim count_AlgnBack As Double = CountTaggedPoly_Count("SlopeBack")

        Call UpdateLabel_Count(Lbl_Algn_Chain, count_AlgnChain)
        Call UpdateLabel_Count(Lbl_Algn_Top, count_AlgnTop)
        Call UpdateLabel_Count(Lbl_Algn_Back, count_AlgnBack)
    End Sub
    ''' <summary>
    ''' 0 shows red "False", 1 shows green "True", and anything higher shows red extras. For
    ''' example, 3 gives "False (+2 Extra!)".
    ''' </summary>
    Private Sub UpdateLabel_Count(ByRef label As Label, PolyCount As Double)
        If PolyCount = 0 Then
            label.Text = "False"
            label.ForeColor = Color.Red
        ElseIf PolyCount = 1 Then
            label.Text = "True"
            label.ForeColor = Color.Green
        Else
            label.Text = "False (+" & PolyCount - 1 & " Extra!)"
            label.ForeColor = Color.Red
        End If
    End Sub
    ''' <summary>
    ''' True shows green "True", and False shows red "False".
    ''' </summary>
    Private Sub UpdateLabel_Bool(ByRef label As Label, value As Boolean)
        If value = True Then
            label.Text = "True"
            label.ForeColor = Color.Green
        Else
            label.Text = "False"
            label.ForeColor = Color.Red
        End If
    End Sub
    ''' <summary>
    ''' Counts Polyline and Polyline3d entities in model space whose extension dictionary holds an
    ''' Xrecord named "Alignment" with a text value equal to tagName. Entities inside blocks or in
    ''' paper space are not counted. If anything throws, the result is 0, so the dialog shows False.
    ''' </summary>
    Private Function CountTaggedPoly_Count(tagName As String) As Integer
        ' Get the current document and database
        Dim acDocMain As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim acDbMain As Database = acDocMain.Database
        Dim alignmentCount As Integer = 0

        ' Start a transaction
        Using acTransMain As Transaction = acDbMain.TransactionManager.StartTransaction()
            Try
                ' Open the block table for read
                Dim blockTable As BlockTable = DirectCast(acTransMain.GetObject(acDbMain.BlockTableId, OpenMode.ForRead), BlockTable)
                Dim blockTableRecord As BlockTableRecord = DirectCast(acTransMain.GetObject(blockTable(BlockTableRecord.ModelSpace), OpenMode.ForRead), BlockTableRecord)

                ' Iterate through all objects in the block table record
                For Each objID As ObjectId In blockTableRecord
                    ' Every object is opened read-only and nothing is written. The commit only
                    ' ends the transaction.
                    Dim obj As DBObject = acTransMain.GetObject(objID, OpenMode.ForRead)

                    ' Check if the object is a Polyline or Polyline3d
                    If TypeOf obj Is Polyline OrElse TypeOf obj Is Polyline3d Then
                        Dim ent As Entity = DirectCast(obj, Entity)

                        ' Check if the entity has an extension dictionary
                        If ent.ExtensionDictionary <> ObjectId.Null Then
                            Dim extDict As DBDictionary = DirectCast(acTransMain.GetObject(ent.ExtensionDictionary, OpenMode.ForRead), DBDictionary)

                            ' Check if the extension dictionary contains the "Alignment" XRecord
                            If extDict.Contains("Alignment") Then
                                Dim xRec As Xrecord = DirectCast(acTransMain.GetObject(extDict.GetAt("Alignment"), OpenMode.ForRead), Xrecord)

                                ' Iterate through the XRecord data to find if the tag name is present
                                For Each rb As TypedValue In xRec.Data
                                    ' Type code 1 is the text group code. Values of any other type
                                    ' are skipped even when they hold the same characters.
                                    If rb.TypeCode = DxfCode.Text Then
                                        Dim value As String = rb.Value.ToString()
                                        If value = tagName Then
                                            alignmentCount += 1
                                            ' This leaves only the Xrecord loop. A polyline that
                                            ' carries the tag more than once still counts once,
                                            ' and the scan moves on to the next entity.
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If
                Next

                ' Commit the transaction
                acTransMain.Commit()
            Catch ex As System.Exception
                ' Handle any exceptions that occur during the transaction
                alignmentCount = 0
            End Try
        End Using

        Return alignmentCount
    End Function
    ''' <summary>
    ''' Uses the same filter as the count but stops at the first match. Returns False when nothing
    ''' matches or when an exception occurs.
    ''' </summary>
    Private Function FindTaggedPolylineByName(tagName As String) As Boolean
        ' Get the current document and database
        Dim acDocMain As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim acDbMain As Database = acDocMain.Database
        Dim alignmentsFound As Boolean = False

        ' Start a transaction
        Using acTransMain As Transaction = acDbMain.TransactionManager.StartTransaction()
            Try
                ' Open the block table for read
                Dim blockTable As BlockTable = DirectCast(acTransMain.GetObject(acDbMain.BlockTableId, OpenMode.ForRead), BlockTable)
                Dim blockTableRecord As BlockTableRecord = DirectCast(acTransMain.GetObject(blockTable(BlockTableRecord.ModelSpace), OpenMode.ForRead), BlockTableRecord)

                ' Iterate through all objects in the block table record
                For Each objID As ObjectId In blockTableRecord
                    Dim obj As DBObject = acTransMain.GetObject(objID, OpenMode.ForRead)

                    ' Check if the object is a Polyline or Polyline3d
                    If TypeOf obj Is Polyline OrElse TypeOf obj Is Polyline3d Then
                        Dim ent As Entity = DirectCast(obj, Entity)

                        ' Check if the entity has an extension dictionary
                        If ent.ExtensionDictionary <> ObjectId.Null Then
                            Dim extDict As DBDictionary = DirectCast(acTransMain.GetObject(ent.ExtensionDictionary, OpenMode.ForRead), DBDictionary)

                            ' Check if the extension dictionary contains the "Alignment" XRecord
                            If extDict.Contains("Alignment") Then
                                Dim xRec As Xrecord = DirectCast(acTransMain.GetObject(extDict.GetAt("Alignment"), OpenMode.ForRead), Xrecord)

                                ' Iterate through the XRecord data to find if the tag name is present
                                For Each rb As TypedValue In xRec.Data
                                    If rb.TypeCode = DxfCode.Text Then
                                        Dim value As String = rb.Value.ToString()
                                        If value = tagName Then
                                            alignmentsFound = True
                                            Exit For
                                        End If
                                    End If
                                Next
                                ' If found, exit the outer loop as well
                                If alignmentsFound Then Exit For
                            End If
                        End If
                    End If
                Next

                ' Commit the transaction
                acTransMain.Commit()
            Catch ex As System.Exception
                ' Handle any exceptions that occur during the transaction
                alignmentsFound = False
            End Try
        End Using

        Return alignmentsFound
    End Function
End Class
