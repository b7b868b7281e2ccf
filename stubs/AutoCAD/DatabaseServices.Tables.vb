' Stands in for the symbol tables of AutoCAD's .NET API (acdbmgd: Autodesk.AutoCAD.DatabaseServices):
' blocks, layers, linetypes, text and dimension styles, and the draw order of a block.
' A plain stand-in: records keep what is set on them; names are matched without regard to case, as in AutoCAD.
Namespace Autodesk.AutoCAD.DatabaseServices

    Public MustInherit Class SymbolTable
        Inherits DBObject
        Implements IEnumerable(Of ObjectId)

        Private ReadOnly ids As New List(Of ObjectId)

        ' The live record of that name, or ObjectId.Null.
        Friend Function Find(name As String) As ObjectId
            Return ids.FirstOrDefault(Function(id) id.IsValid AndAlso String.Equals(CType(Db.Find(id), SymbolTableRecord).Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Function Has(key As String) As Boolean
            Return Not Find(key).IsNull
        End Function

        Default Public ReadOnly Property Item(key As String) As ObjectId
            Get
                If Not Has(key) Then Throw Failure("eKeyNotFound")
                Return Find(key)
            End Get
        End Property

        ''' <summary>
        ''' No name check is made here, so a second record with a name already in the table is
        ''' simply added, unlike AutoCAD, which throws eDuplicateRecordName.
        ''' </summary>
        Public Function Add(value As SymbolTableRecord) As ObjectId
            ids.Add(Db.AddObject(value, Id))
            Return value.ObjectId
        End Function

        Public Function GetEnumerator() As IEnumerator(Of ObjectId) Implements IEnumerable(Of ObjectId).GetEnumerator
            Return ids.Where(Function(id) id.IsValid).ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    Public MustInherit Class SymbolTableRecord
        Inherits DBObject

        Public Property Name As String = ""
    End Class

    Public Class BlockTable
        Inherits SymbolTable
    End Class

    Public Class LayerTable
        Inherits SymbolTable
    End Class

    Public Class LinetypeTable
        Inherits SymbolTable
    End Class

    Public Class TextStyleTable
        Inherits SymbolTable
    End Class

    Public Class DimStyleTable
        Inherits SymbolTable
    End Class

    Public Class BlockTableRecord
        Inherits SymbolTableRecord
        Implements IEnumerable(Of ObjectId)

        Public Const ModelSpace As String = "*Model_Space"
        Public Const PaperSpace As String = "*Paper_Space"

        Private ReadOnly entities As New List(Of ObjectId)
        Private ReadOnly drawOrder As New DrawOrderTable()

        Public ReadOnly Property IsFromExternalReference As Boolean
        Public Property PathName As String = ""

        Public Sub New()
        End Sub

        ' An xref's block (Database.AttachXref).
        Friend Sub New(name As String, pathName As String)
            Me.Name = name
            Me.PathName = pathName
            IsFromExternalReference = True
        End Sub

        ''' <summary>
        ''' An entity already in a database is not rejected in this stub; its existing id comes back
        ''' and nothing is appended, unlike AutoCAD, which throws eAlreadyInDb.
        ''' </summary>
        Public Function AppendEntity(entity As Entity) As ObjectId
            entities.Add(Db.AddObject(entity, Id))
            Return entity.ObjectId
        End Function

        Public ReadOnly Property DrawOrderTableId As ObjectId
            Get
                Return drawOrder.ObjectId
            End Get
        End Property

        Friend Overrides Function OwnedObjects() As IEnumerable(Of DBObject)
            Return {drawOrder}
        End Function

        ' The entities that are not erased, in the order they were appended.
        Public Function GetEnumerator() As IEnumerator(Of ObjectId) Implements IEnumerable(Of ObjectId).GetEnumerator
            Return entities.Where(Function(id) id.IsValid).ToList().GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ' Draw order of a block's entities: only the ones moved are listed, bottom first; the rest follow in
    ' the order they were appended.
    Public Class DrawOrderTable
        Inherits DBObject

        Friend ReadOnly Order As New List(Of ObjectId)

        Public Sub MoveToBottom(objectIds As ObjectIdCollection)
            Order.RemoveAll(Function(id) objectIds.Contains(id))
            Order.InsertRange(0, objectIds)
        End Sub
    End Class

    Public Class LayerTableRecord
        Inherits SymbolTableRecord

        Public Property Color As Colors.Color = Colors.Color.FromColorIndex(Colors.ColorMethod.ByAci, 7)
        Public Property IsFrozen As Boolean
        Public Property IsOff As Boolean
    End Class

    Public Class LinetypeTableRecord
        Inherits SymbolTableRecord
    End Class

    Public Class TextStyleTableRecord
        Inherits SymbolTableRecord

        Public Property FileName As String
        Public Property XScale As Double
    End Class

    Public Class DimStyleTableRecord
        Inherits SymbolTableRecord

        Public Property Dimtxt As Double
        Public Property Dimasz As Double
        Public Property Dimtad As Integer
        Public Property Dimtih As Boolean
        Public Property Dimgap As Double
        Public Property Dimdec As Integer
        Public Property Dimlfac As Double
        Public Property Dimpost As String
        Public Property Dimtxsty As ObjectId
        Public Property Dimexe As Double
    End Class

End Namespace
