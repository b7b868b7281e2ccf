Imports System.Windows.Forms
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime

Public Module Module_Dialog_Bools


    <CommandMethod("Dialog_Bools")> Public Sub Dialog_Bools()

    End Sub


    ''' <summary>
    ''' Exactly one tagged polyline is the only passing state. For example, 0 gives red "False", 1
    ''' gives green "True", and 3 gives red "False (+2 Extra!)".
    ''' </summary>
    Public Sub UpdateLabel_Count(ByRef label As Label, PolyCount As Double)

        If PolyCount = 0 Then
            label.Text = "False"
            label.ForeColor = Drawing.Color.Red
        ElseIf PolyCount = 1 Then
            label.Text = "True"
            label.ForeColor = Drawing.Color.Green
        Else
            label.Text = "False (+" & PolyCount - 1 & " Extra!)"
            label.ForeColor = Drawing.Color.Red
        End If

    End Sub


    Public Sub UpdateLabel_Bool(ByRef label As Label, value As Boolean)

        If value Then
            label.Text = "True"
            label.ForeColor = Drawing.Color.Green
        Else
            label.Text = "False"
            label.ForeColor = Drawing.Color.Red
        End If

    End Sub


    ''' <summary>
    ''' The meaning is inverted: True marks a problem and shows red "Fail", while False shows green
    ''' "Ok".
    ''' </summary>
    Public Sub UpdateLabel_OkFail(ByRef label As Label, failed As Boolean)

        If failed Then
            label.Text = "Fail"
            label.ForeColor = Drawing.Color.Red
        Else
            label.Text = "Ok"
            label.ForeColor = Drawing.Color.Green
        End If

    End Sub


    ''' <summary>
    ''' Counts Polyline and Polyline3d entities in model space only. A polyline counts when its
    ''' extension dictionary holds an Xrecord under TagName with a type-code-1 string equal to
    ''' ValueName.
    ''' </summary>
    Public Function CountTaggedPoly_Count(TagName As String, ValueName As String) As Integer

        Dim acDoc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim acDb As Database = acDoc.Database
        Dim CountPoly As Integer = 0

        Using acTrans As Transaction = acDb.TransactionManager.StartTransaction()
            Try
                ' Open the block table
                Dim acBlkTbl As BlockTable = acTrans.GetObject(acDb.BlockTableId, OpenMode.ForRead)
                Dim acBlkTblRec As BlockTableRecord = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForRead)

                ' Loop through entities in model space
                For Each entId As ObjectId In acBlkTblRec
                    Dim ent As DBObject = acTrans.GetObject(entId, OpenMode.ForRead)

                    ' Check if the entity is a polyline
                    If TypeOf ent Is Polyline OrElse TypeOf ent Is Polyline3d Then
                        Dim acPolyEnt As Entity = ent

                        ' Check if the polyline has an extension dictionary with the specified tag
                        If acPolyEnt.ExtensionDictionary <> ObjectId.Null Then
                            Dim extensionDict As DBDictionary = acTrans.GetObject(acPolyEnt.ExtensionDictionary, OpenMode.ForRead)
                            If extensionDict.Contains(TagName) Then
                                ' Access the Xrecord containing custom data
                                Dim acXrec As Xrecord = acTrans.GetObject(extensionDict.GetAt(TagName), OpenMode.ForRead)

                                ' Iterate through the xRecord data to check for the name of the scenario
                                For Each tv As TypedValue In acXrec.Data
                                    ' Check if the value is of type string (code 1)
                                    If tv.TypeCode = DxfCode.Text Then
                                        ' Check if the value matches the specified name (searching the XDATA)
                                        Dim stringValue As String = tv.Value.ToString()
                                        If stringValue = ValueName Then
                                            CountPoly += 1
                                            ' Stops at the first matching string, so each polyline
                                            ' adds at most 1 even if the value repeats.
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    End If
                Next
                acTrans.Commit()
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                ' An AutoCAD exception part way through drops the partial count and returns 0.
                ' This looks the same to callers as finding none. Other exception types are not
                ' caught here.
                CountPoly = 0
            End Try
        End Using

        Return CountPoly

    End Function


    ''' <summary>
    ''' Only lightweight Polyline is checked; Polyline3d is skipped here. Returns True once any
    ''' vertex of any matching polyline has a non-zero Z.
    ''' </summary>
    Public Function DoesPolyHaveZValue(TagName As String, ValueName As String) As Boolean

        Dim acDoc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim acDb As Database = acDoc.Database
        Dim DoesHaveZValue As Boolean = False

        Using acTrans As Transaction = acDb.TransactionManager.StartTransaction()
            Try
                ' Open the block table
                Dim acBlkTbl As BlockTable = acTrans.GetObject(acDb.BlockTableId, OpenMode.ForRead)
                Dim acBlkTblRec As BlockTableRecord = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForRead)

                ' Loop through entities in model space
                For Each entId As ObjectId In acBlkTblRec
                    Dim ent As DBObject = acTrans.GetObject(entId, OpenMode.ForRead)

                    ' Check if the entity is a polyline
                    If TypeOf ent Is Polyline Then
                        Dim acPoly As Polyline = CType(ent, Polyline)

                        ' Check if the polyline has an extension dictionary
                        If acPoly.ExtensionDictionary <> ObjectId.Null Then
                            Dim objExtDict As DBDictionary = acTrans.GetObject(acPoly.ExtensionDictionary, OpenMode.ForRead)

                            ' Check if the extension dictionary contains entries related to my tag
                            If objExtDict.Contains(TagName) Then

                                Dim objXrecord As Xrecord = acTrans.GetObject(objExtDict.GetAt(TagName), OpenMode.ForRead)

                                ' Search the data of the object for my VALUE
                                For Each tv As TypedValue In objXrecord.Data
                                    If tv.TypeCode = DxfCode.Text AndAlso tv.Value.ToString() = ValueName Then

                                        For i As Integer = 0 To acPoly.NumberOfVertices - 1
                                            Dim Z As Double = acPoly.GetPoint3dAt(i).Z
                                            ' There is no tolerance, so a Z of 0.0001 already
                                            ' counts as a height value.
                                            If Math.Abs(Z) > 0 Then
                                                DoesHaveZValue = True
                                                Exit For
                                            End If
                                        Next

                                        ' Leaves the Xrecord scan after the first match, whether
                                        ' or not a height was found. The scan then moves on to the
                                        ' next entity.
                                        Exit For ' Exit loop when match is found

                                    End If
                                Next

                            End If
                        End If
                    End If

                    ' The first polyline with a height value ends the model space scan.
                    If DoesHaveZValue Then
                        Exit For
                    End If

                Next
                acTrans.Commit()
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                ' An AutoCAD exception reports False, the same result as no height found.
                DoesHaveZValue = False
            End Try

        End Using

        Return DoesHaveZValue

    End Function


    ''' <summary>
    ''' Uses the same filter as CountTaggedPoly_Count but stops at the first match. It returns
    ''' True exactly when that count would be at least 1.
    ''' </summary>
    Public Function FindTaggedPolylineByName(TagName As String, ValueName As String) As Boolean

        Dim acDoc As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim acDb As Database = acDoc.Database
        Dim DoesExist As Boolean = False

        Using acTrans As Transaction = acDb.TransactionManager.StartTransaction()
            Try
                ' Open the block table
                Dim acBlkTbl As BlockTable = acTrans.GetObject(acDb.BlockTableId, OpenMode.ForRead)
                Dim acBlkTblRec As BlockTableRecord = acTrans.GetObject(acBlkTbl(BlockTableRecord.ModelSpace), OpenMode.ForRead)

                ' Loop through entities in model space
                For Each entId As ObjectId In acBlkTblRec
                    Dim ent As DBObject = acTrans.GetObject(entId, OpenMode.ForRead)

                    ' Check if the entity is a polyline
                    If TypeOf ent Is Polyline OrElse TypeOf ent Is Polyline3d Then
                        Dim acPolyEnt As Entity = ent

                        ' Check if the polyline has an extension dictionary with the specified tag
                        If acPolyEnt.ExtensionDictionary <> ObjectId.Null Then
                            Dim extensionDict As DBDictionary = acTrans.GetObject(acPolyEnt.ExtensionDictionary, OpenMode.ForRead)
                            If extensionDict.Contains(TagName) Then
                                ' Access the Xrecord containing custom data
                                Dim acXrec As Xrecord = acTrans.GetObject(extensionDict.GetAt(TagName), OpenMode.ForRead)

                                ' Iterate through the xRecord data to check for the name of the scenario
                                For Each tv As TypedValue In acXrec.Data
                                    ' Check if the value is of type string (code 1)
                                    If tv.TypeCode = DxfCode.Text Then
                                        ' Check if the value matches the specified name (searching the XDATA)
                                        Dim stringValue As String = tv.Value.ToString()
                                        If stringValue = ValueName Then
                                            DoesExist = True
                                            Exit For
                                        End If
                                    End If
                                Next

                                ' Ends the entity loop as soon as one match is found, so the rest
                                ' of model space is not read.
                                If DoesExist Then
                                    Exit For
                                End If

                            End If
                        End If
                    End If
                Next
                acTrans.Commit()
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                ' An AutoCAD exception reports False, so a failed scan cannot be told apart from a
                ' missing polyline.
                DoesExist = False
            End Try
        End Using

        Return DoesExist

    End Function


End Module
