Imports Autodesk.AutoCAD.DatabaseServices

''' <summary>
''' Tags an entity with an Xrecord of text values under key in its extension dictionary. An
''' existing Xrecord of that name is erased and replaced.
''' </summary>
Public Module Module_AddxRecords

    Public Sub AddX_2No_RecordToObject(obj As Entity, key As String, v1 As String, v2 As String, tr As Transaction)
        AddX_RecordToObject(obj, key, tr, v1, v2)
    End Sub

    Public Sub AddX_4No_RecordToObject(obj As Entity, key As String, v1 As String, v2 As String, v3 As String, v4 As String, tr As Transaction)
        AddX_RecordToObject(obj, key, tr, v1, v2, v3, v4)
    End Sub

    Private Sub AddX_RecordToObject(obj As Entity, key As String, tr As Transaction, ParamArray values As String())
        ' The entity must already be in the database before it can own an extension dictionary.
        If obj.ExtensionDictionary.IsNull Then
            obj.CreateExtensionDictionary()
        End If

        Dim extDict As DBDictionary = tr.GetObject(obj.ExtensionDictionary, OpenMode.ForWrite)

        If extDict.Contains(key) Then
            Dim existingXrec As DBObject = extDict.GetAt(key).GetObject(OpenMode.ForWrite)
            existingXrec.Erase()
        End If

        Dim xrec As New Xrecord()
        xrec.Data = New ResultBuffer(values.Select(Function(v) New TypedValue(DxfCode.Text, v)).ToArray())
        extDict.SetAt(key, xrec)
        tr.AddNewlyCreatedDBObject(xrec, True)
    End Sub

End Module
