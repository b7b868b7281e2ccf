' Stands in for the database part of AutoCAD's .NET API (acdbmgd: Autodesk.AutoCAD.DatabaseServices):
' the drawing database, object ids and handles, transactions, extension dictionaries and Xrecords.
' A plain stand-in: the drawing lives in memory only; no DWG file is read or written.
Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum OpenMode
        ForRead = 0
        ForWrite = 1
    End Enum

    Public Enum DxfCode
        Text = 1
    End Enum

    Friend Module Errors
        ' AutoCAD reports a failure as a Runtime.Exception named after its ErrorStatus (eWasErased, eInvalidInput...).
        Friend Function Failure(status As String) As Exception
            Return New Autodesk.AutoCAD.Runtime.Exception(status)
        End Function
    End Module

    Public Class Database
        Private ReadOnly objects As New Dictionary(Of Long, DBObject)
        Private lastHandle As Long

        Public ReadOnly Property TransactionManager As New TransactionManager()
        Public ReadOnly Property BlockTableId As ObjectId
        Public ReadOnly Property LayerTableId As ObjectId
        Public ReadOnly Property LinetypeTableId As ObjectId
        Public ReadOnly Property TextStyleTableId As ObjectId
        Public ReadOnly Property DimStyleTableId As ObjectId
        Public ReadOnly Property NamedObjectsDictionaryId As ObjectId
        Public ReadOnly Property CurrentSpaceId As ObjectId
        Public Property Clayer As ObjectId
        Public Property Dimstyle As ObjectId
        Public Property Pdmode As Integer
        Public Property Pdsize As Double

        ' An empty drawing, as AutoCAD starts one.
        Public Sub New()
            BlockTableId = AddObject(New BlockTable(), ObjectId.Null)
            LayerTableId = AddObject(New LayerTable(), ObjectId.Null)
            LinetypeTableId = AddObject(New LinetypeTable(), ObjectId.Null)
            TextStyleTableId = AddObject(New TextStyleTable(), ObjectId.Null)
            DimStyleTableId = AddObject(New DimStyleTable(), ObjectId.Null)
            NamedObjectsDictionaryId = AddObject(New DBDictionary(), ObjectId.Null)
            CurrentSpaceId = Table(BlockTableId).Add(New BlockTableRecord With {.Name = BlockTableRecord.ModelSpace})
            Table(BlockTableId).Add(New BlockTableRecord With {.Name = BlockTableRecord.PaperSpace})
            Clayer = Table(LayerTableId).Add(New LayerTableRecord With {.Name = "0"})
            For Each name In {"ByBlock", "ByLayer", "Continuous"}
                Table(LinetypeTableId).Add(New LinetypeTableRecord With {.Name = name})
            Next
            Table(TextStyleTableId).Add(New TextStyleTableRecord With {.Name = "Standard"})
            Dimstyle = Table(DimStyleTableId).Add(New DimStyleTableRecord With {.Name = "Standard"})
        End Sub

        Private Function Table(id As ObjectId) As SymbolTable
            Return CType(Find(id), SymbolTable)
        End Function

        ' Makes obj (and what it owns) part of this drawing, owned by owner. It joins the innermost open
        ' transaction, so undoing that transaction takes it out again.
        Friend Function AddObject(obj As DBObject, owner As ObjectId) As ObjectId
            If Not obj.ObjectId.IsNull Then Return obj.ObjectId
            lastHandle += 1
            obj.Id = New ObjectId(Me, lastHandle)
            obj.OwnerId = owner
            objects.Add(lastHandle, obj)
            TransactionManager.Track(obj, False)
            obj.OnAdded()
            For Each part In obj.OwnedObjects()
                AddObject(part, obj.Id)
            Next
            Return obj.Id
        End Function

        ' Takes back an object whose transaction was undone.
        Friend Sub Drop(obj As DBObject)
            objects.Remove(obj.Id.Number)
        End Sub

        ' The object behind id, erased or not; Nothing when it isn't (or no longer is) in this drawing.
        Friend Function Find(id As ObjectId) As DBObject
            Dim obj As DBObject = Nothing
            If id.Db Is Me Then objects.TryGetValue(id.Number, obj)
            Return obj
        End Function

        Friend Function Open(id As ObjectId, openErased As Boolean) As DBObject
            Dim obj = Find(id)
            If obj Is Nothing OrElse (obj.Erased AndAlso Not openErased) Then Throw Failure("eWasErased")
            Return obj
        End Function

        Friend Function CurrentLayerName() As String
            Return If(TryCast(Find(Clayer), LayerTableRecord)?.Name, "0")
        End Function

        ' The object LIST shows with this handle (hex); ObjectId.Null when there is none or it is erased.
        Friend Function GetObjectIdFromHandle(hex As String) As ObjectId
            Dim number As Long, obj As DBObject = Nothing
            If Long.TryParse(hex, Globalization.NumberStyles.HexNumber, Nothing, number) AndAlso
                    objects.TryGetValue(number, obj) AndAlso Not obj.Erased Then Return obj.ObjectId
            Return ObjectId.Null
        End Function

        ' AutoCAD copies the style into the header's dimension variables for new dimensions; no dimension is
        ' ever made here, so Dimstyle alone is kept.
        Public Sub SetDimstyleData(style As DimStyleTableRecord)
        End Sub

        ' No .lin file is read: the named linetype is added as it would come from the file.
        Public Sub LoadLineTypeFile(linetypeName As String, fileName As String)
            If Not Table(LinetypeTableId).Has(linetypeName) Then Table(LinetypeTableId).Add(New LinetypeTableRecord With {.Name = linetypeName})
        End Sub

        ' Leaves in ids only the symbol-table records that nothing uses. A record is used when a live entity
        ' names its layer or linetype, a text uses the text style (or a dim style as Dimtxsty), a block
        ' reference the block; Clayer and Dimstyle count as used, and like AutoCAD the built-in records
        ' ("0", Continuous, ByLayer, ByBlock, Standard, the two spaces) are never purged.
        Public Sub Purge(ids As ObjectIdCollection)
            Dim used As New HashSet(Of ObjectId) From {Clayer, Dimstyle}
            For Each obj In objects.Values.Where(Function(o) Not o.Erased)
                If TypeOf obj Is Entity Then
                    used.Add(Table(LayerTableId).Find(CType(obj, Entity).Layer))
                    used.Add(Table(LinetypeTableId).Find(CType(obj, Entity).Linetype))
                End If
                If TypeOf obj Is DBText Then used.Add(CType(obj, DBText).TextStyleId)
                If TypeOf obj Is MText Then used.Add(CType(obj, MText).TextStyleId)
                If TypeOf obj Is DimStyleTableRecord Then used.Add(CType(obj, DimStyleTableRecord).Dimtxsty)
                If TypeOf obj Is BlockReference Then used.Add(CType(obj, BlockReference).BlockTableRecord)
            Next
            Dim builtIn = {"0", "Continuous", "ByLayer", "ByBlock", "Standard", BlockTableRecord.ModelSpace, BlockTableRecord.PaperSpace}
            For Each id In ids.ToList()
                Dim record = TryCast(Find(id), SymbolTableRecord)
                If record Is Nothing OrElse used.Contains(id) OrElse builtIn.Contains(record.Name, StringComparer.OrdinalIgnoreCase) Then ids.Remove(id)
            Next
        End Sub

        ' Adds the xref's block; the file itself is not read.
        Public Function AttachXref(fileName As String, blockName As String) As ObjectId
            Return Table(BlockTableId).Add(New BlockTableRecord(blockName, fileName))
        End Function

        ' Erases the xref's block and every reference to it.
        Public Sub DetachXref(xrefId As ObjectId)
            For Each reference In objects.Values.OfType(Of BlockReference)().Where(Function(r) r.BlockTableRecord = xrefId).ToList()
                reference.Erase()
            Next
            Open(xrefId, False).Erase()
        End Sub
    End Class

    Public Class TransactionManager
        ' Open transactions, innermost last.
        Private ReadOnly open As New List(Of Transaction)

        Friend Sub New()
        End Sub

        Public Function StartTransaction() As Transaction
            Dim tr As New Transaction(Me)
            open.Add(tr)
            Return tr
        End Function

        ' A new object joins the open transaction as it enters the database (Database.AddObject), so there
        ' is nothing left to do here.
        Public Sub AddNewlyCreatedDBObject(obj As DBObject, add As Boolean)
        End Sub

        ' Notes a new or an erased object with the innermost open transaction, which can then undo it.
        Friend Sub Track(obj As DBObject, erased As Boolean)
            If open.Count = 0 Then Return
            If erased Then open.Last().Erased.Add(obj) Else open.Last().Added.Add(obj)
        End Sub

        ' Ends tr, undoing first any transaction still open inside it. Kept changes pass to the enclosing
        ' transaction, which can still undo them. Undone ones go back: erased objects return and new ones
        ' leave the database. Changed properties are not rolled back.
        Friend Sub Finish(tr As Transaction, keep As Boolean)
            If Not open.Contains(tr) Then Return
            Do While open.Last() IsNot tr
                Finish(open.Last(), False)
            Loop
            open.Remove(tr)
            If Not keep Then
                For Each obj In tr.Erased
                    obj.Erased = False
                Next
                For Each obj In tr.Added
                    obj.Db.Drop(obj)
                Next
            ElseIf open.Count > 0 Then
                open.Last().Added.AddRange(tr.Added)
                open.Last().Erased.AddRange(tr.Erased)
            End If
        End Sub
    End Class

    Public Class Transaction
        Implements IDisposable

        Private ReadOnly manager As TransactionManager
        Friend ReadOnly Added As New List(Of DBObject)
        Friend ReadOnly Erased As New List(Of DBObject)

        Friend Sub New(manager As TransactionManager)
            Me.manager = manager
        End Sub

        Public Function GetObject(id As ObjectId, mode As OpenMode, Optional openErased As Boolean = False) As DBObject
            Return id.Open(openErased)
        End Function

        ' See TransactionManager.AddNewlyCreatedDBObject.
        Public Sub AddNewlyCreatedDBObject(obj As DBObject, add As Boolean)
        End Sub

        Public Sub Commit()
            manager.Finish(Me, True)
        End Sub

        Public Sub Abort()
            manager.Finish(Me, False)
        End Sub

        ' Without Commit the transaction is undone; after it, nothing happens.
        Public Sub Dispose() Implements IDisposable.Dispose
            manager.Finish(Me, False)
        End Sub
    End Class

    Public Structure ObjectId
        Friend ReadOnly Db As Database
        Friend ReadOnly Number As Long

        Friend Sub New(db As Database, number As Long)
            Me.Db = db
            Me.Number = number
        End Sub

        Public Shared ReadOnly Null As ObjectId

        Public ReadOnly Property IsNull As Boolean
            Get
                Return Db Is Nothing
            End Get
        End Property

        ' Not null, in the drawing and not erased.
        Public ReadOnly Property IsValid As Boolean
            Get
                Dim obj = Db?.Find(Me)
                Return obj IsNot Nothing AndAlso Not obj.Erased
            End Get
        End Property

        Public Function GetObject(mode As OpenMode) As DBObject
            Return Open(False)
        End Function

        Friend Function Open(openErased As Boolean) As DBObject
            If Db Is Nothing Then Throw Failure("eNullObjectId")
            Return Db.Open(Me, openErased)
        End Function

        Public Overloads Function Equals(id As ObjectId) As Boolean
            Return Db Is id.Db AndAlso Number = id.Number
        End Function

        Public Overrides Function Equals(obj As Object) As Boolean
            Return TypeOf obj Is ObjectId AndAlso Equals(CType(obj, ObjectId))
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return Number.GetHashCode()
        End Function

        Public Shared Operator =(a As ObjectId, b As ObjectId) As Boolean
            Return a.Equals(b)
        End Operator

        Public Shared Operator <>(a As ObjectId, b As ObjectId) As Boolean
            Return Not a.Equals(b)
        End Operator
    End Structure

    Public Structure Handle
        Private ReadOnly number As Long

        Friend Sub New(number As Long)
            Me.number = number
        End Sub

        Public Overrides Function ToString() As String
            Return number.ToString("X")
        End Function
    End Structure

    Public Class ObjectIdCollection
        Inherits ObjectModel.Collection(Of ObjectId)

        Public Sub New()
        End Sub

        Public Sub New(ids As ObjectId())
            MyBase.New(ids.ToList())
        End Sub
    End Class

    Public Class DBObjectCollection
        Inherits ObjectModel.Collection(Of DBObject)
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public MustInherit Class DBObject
        Inherits GraphicsInterface.Drawable
        Implements IDisposable

        Friend Id As ObjectId
        Friend OwnerId As ObjectId
        Friend Erased As Boolean
        Private extensionDictionaryId As ObjectId

        Public ReadOnly Property ObjectId As ObjectId
            Get
                Return Id
            End Get
        End Property

        Friend ReadOnly Property Db As Database
            Get
                Return Id.Db
            End Get
        End Property

        ' Hex, increasing; 0 outside a database.
        Public ReadOnly Property Handle As Handle
            Get
                Return New Handle(Id.Number)
            End Get
        End Property

        ' ObjectId.Null until CreateExtensionDictionary, or when the transaction that made it was undone.
        Public ReadOnly Property ExtensionDictionary As ObjectId
            Get
                Return If(Db?.Find(extensionDictionaryId) Is Nothing, ObjectId.Null, extensionDictionaryId)
            End Get
        End Property

        Public Sub CreateExtensionDictionary()
            If Not ExtensionDictionary.IsValid Then extensionDictionaryId = Db.AddObject(New DBDictionary(), Id)
        End Sub

        ' Takes the extension dictionary and everything the object owns with it.
        Public Sub [Erase]()
            If Erased Then Return
            Erased = True
            Db?.TransactionManager.Track(Me, True)
            For Each part In OwnedObjects()
                part.Erase()
            Next
            Db?.Find(extensionDictionaryId)?.Erase()
        End Sub

        ' Open modes are not enforced here.
        Public Sub UpgradeOpen()
        End Sub

        Public Sub DowngradeOpen()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        ' A copy outside any database, without extension dictionary.
        Public Function Clone() As Object
            Dim copy = CType(MemberwiseClone(), DBObject)
            copy.Id = ObjectId.Null
            copy.OwnerId = ObjectId.Null
            copy.Erased = False
            copy.extensionDictionaryId = ObjectId.Null
            copy.CopyParts()
            Return copy
        End Function

        ' Gives a fresh clone its own lists, so that it shares nothing with the original.
        Friend Overridable Sub CopyParts()
        End Sub

        ' Objects this one owns: they enter the database with it and are erased with it.
        Friend Overridable Function OwnedObjects() As IEnumerable(Of DBObject)
            Return New DBObject() {}
        End Function

        ' Called once the object is in a database.
        Friend Overridable Sub OnAdded()
        End Sub
    End Class

    Public Class DBDictionary
        Inherits DBObject
        Implements IEnumerable(Of DBDictionaryEntry)

        ' Keys as AutoCAD keeps them: case-insensitive, in sorted order. Entries whose object is erased
        ' don't count.
        Private ReadOnly entries As New SortedDictionary(Of String, ObjectId)(StringComparer.OrdinalIgnoreCase)

        Public Function Contains(searchKey As String) As Boolean
            Dim id As ObjectId
            Return entries.TryGetValue(searchKey, id) AndAlso id.IsValid
        End Function

        Public Function GetAt(entryName As String) As ObjectId
            If Not Contains(entryName) Then Throw Failure("eKeyNotFound")
            Return entries(entryName)
        End Function

        Default Public ReadOnly Property Item(entryName As String) As ObjectId
            Get
                Return GetAt(entryName)
            End Get
        End Property

        ' Puts newValue into the drawing under searchKey; an object already stored there is erased.
        Public Function SetAt(searchKey As String, newValue As DBObject) As ObjectId
            If Contains(searchKey) AndAlso entries(searchKey) <> newValue.ObjectId Then entries(searchKey).Open(False).Erase()
            entries(searchKey) = Db.AddObject(newValue, Id)
            Return entries(searchKey)
        End Function

        Friend Overrides Function OwnedObjects() As IEnumerable(Of DBObject)
            Return entries.Values.Select(Function(id) Db.Find(id)).Where(Function(obj) obj IsNot Nothing).ToList()
        End Function

        Public Function GetEnumerator() As IEnumerator(Of DBDictionaryEntry) Implements IEnumerable(Of DBDictionaryEntry).GetEnumerator
            Return entries.Where(Function(e) e.Value.IsValid).Select(Function(e) New DBDictionaryEntry(e.Key, e.Value)).ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Structure DBDictionaryEntry
        Public ReadOnly Property Key As String
        Public ReadOnly Property Value As ObjectId

        Friend Sub New(key As String, value As ObjectId)
            Me.Key = key
            Me.Value = value
        End Sub
    End Structure

    Public Class Xrecord
        Inherits DBObject

        Public Property Data As ResultBuffer
    End Class

    Public Structure TypedValue
        Public ReadOnly Property TypeCode As Short
        Public ReadOnly Property Value As Object

        Public Sub New(typeCode As Integer, value As Object)
            Me.TypeCode = CShort(typeCode)
            Me.Value = value
        End Sub
    End Structure

    Public Class ResultBuffer
        Implements IEnumerable

        Private ReadOnly values As TypedValue()

        Public Sub New(ParamArray values As TypedValue())
            Me.values = values
        End Sub

        Public Function AsArray() As TypedValue()
            Return CType(values.Clone(), TypedValue())
        End Function

        ' The values are plain managed data, so there is nothing to free.
        Public Sub Dispose()
        End Sub

        Public Function GetEnumerator() As ResultBufferEnumerator
            Return New ResultBufferEnumerator(values)
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public Class ResultBufferEnumerator
        Implements IEnumerator

        Private ReadOnly values As TypedValue()
        Private index As Integer = -1

        Friend Sub New(values As TypedValue())
            Me.values = values
        End Sub

        Public ReadOnly Property Current As TypedValue
            Get
                Return values(index)
            End Get
        End Property

        Private ReadOnly Property CurrentObject As Object Implements IEnumerator.Current
            Get
                Return Current
            End Get
        End Property

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            index += 1
            Return index < values.Length
        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            index = -1
        End Sub
    End Class

    Public NotInheritable Class SymbolUtilityServices
        Private Sub New()
        End Sub

        Public Shared Function GetBlockModelSpaceId(db As Database) As ObjectId
            Return CType(db.Find(db.BlockTableId), BlockTable)(BlockTableRecord.ModelSpace)
        End Function
    End Class

    Public NotInheritable Class HostApplicationServices
        Private Sub New()
        End Sub

        ' The active document's drawing.
        Public Shared ReadOnly Property WorkingDatabase As Database
            Get
                Return Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Database
            End Get
        End Property
    End Class

End Namespace
