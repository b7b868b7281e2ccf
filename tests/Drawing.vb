' Helpers for the tests: a fresh drawing in the host, entities tagged as the program's readers expect, and reads back.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Public Module Drawing

    Public ReadOnly Property Db As Database
        Get
            Return Application.DocumentManager.MdiActiveDocument.Database
        End Get
    End Property

    ' A fresh drawing in the host, in a new folder of its own.
    Public Function NewDrawing() As String
        Host.Load()
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "MelleRiaTests", Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        Host.NewDrawing(folder)
        Return folder
    End Function

    ' Runs the lines at the host's Command: prompt and returns what it printed.
    Public Function Run(ParamArray lines() As String) As String
        Return Host.Run(String.Join(vbLf, lines) & vbLf)
    End Function

    Public Function Pline(ParamArray xy() As Double) As Polyline
        Dim p As New Polyline()
        For i = 0 To xy.Length - 1 Step 2
            p.AddVertexAt(i \ 2, New Point2d(xy(i), xy(i + 1)), 0, 0, 0)
        Next
        Return p
    End Function

    ' Appends the entity to model space, tagged with an Xrecord of text values under key when key is given; returns its handle.
    Public Function Add(ent As Entity, key As String, ParamArray values() As String) As String
        Using tr = Db.TransactionManager.StartTransaction()
            Dim ms As BlockTableRecord = tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(Db), OpenMode.ForWrite)
            ms.AppendEntity(ent)
            tr.AddNewlyCreatedDBObject(ent, True)
            If key IsNot Nothing Then
                ent.CreateExtensionDictionary()
                Dim dict As DBDictionary = tr.GetObject(ent.ExtensionDictionary, OpenMode.ForWrite)
                Dim xr As New Xrecord With {.Data = New ResultBuffer(values.Select(Function(v) New TypedValue(1, v)).ToArray())}
                dict.SetAt(key, xr)
                tr.AddNewlyCreatedDBObject(xr, True)
            End If
            tr.Commit()
        End Using
        Return ent.Handle.ToString()
    End Function

    ' The model-space entities of type T, only those with an Xrecord under key when key is given.
    Public Function Entities(Of T As Entity)(Optional key As String = Nothing) As List(Of T)
        Dim found As New List(Of T)
        Using tr = Db.TransactionManager.StartTransaction()
            Dim ms As BlockTableRecord = tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(Db), OpenMode.ForRead)
            For Each id As ObjectId In ms
                Dim ent = TryCast(tr.GetObject(id, OpenMode.ForRead), T)
                If ent IsNot Nothing AndAlso (key Is Nothing OrElse Tag(ent, key) IsNot Nothing) Then found.Add(ent)
            Next
            tr.Commit()
        End Using
        Return found
    End Function

    ' The text values of the entity's Xrecord under key, or Nothing.
    Public Function Tag(ent As Entity, key As String) As String()
        If ent.ExtensionDictionary.IsNull Then Return Nothing
        Using tr = Db.TransactionManager.StartTransaction()
            Dim dict As DBDictionary = tr.GetObject(ent.ExtensionDictionary, OpenMode.ForRead)
            If Not dict.Contains(key) Then Return Nothing
            Dim xr As Xrecord = tr.GetObject(dict.GetAt(key), OpenMode.ForRead)
            Return xr.Data.AsArray().Select(Function(v) v.Value.ToString()).ToArray()
        End Using
    End Function

    ' Runs a command that sits behind the licence check: it prints the refusal and leaves the drawing as it was.
    Public Sub AssertRefused(command As String)
        Dim before = Run("LIST") & Db.Clayer.ToString()
        Assert.Contains("Licence Spring Security Failed!", Run(command))
        Assert.Equal(before, Run("LIST") & Db.Clayer.ToString())
    End Sub

    Public Function Layer(name As String) As LayerTableRecord
        Using tr = Db.TransactionManager.StartTransaction()
            Dim lt As LayerTable = tr.GetObject(Db.LayerTableId, OpenMode.ForRead)
            If Not lt.Has(name) Then Return Nothing
            Return tr.GetObject(lt(name), OpenMode.ForRead)
        End Using
    End Function

End Module
