' Stand-in for AutoCAD itself: a console host that loads MelleRia.dll as NETLOAD does, opens one drawing and runs each
' name typed at "Command:" as the <CommandMethod> of that name, with the built-in commands MelleRia uses (PLINE, LIST,
' -PURGE). Prompts and answers go through HostConsole. Run from a folder: that folder holds the drawing (DWGPREFIX).
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Application = Autodesk.AutoCAD.ApplicationServices.Application

Public Module Host
    Private ReadOnly HostFolder As String = Path.GetDirectoryName(GetType(Host).Assembly.Location)
    Private ReadOnly Commands As New Dictionary(Of String, MethodInfo)(StringComparer.OrdinalIgnoreCase)
    ' One instance per class that declares commands, kept for the document, as AutoCAD does.
    Private ReadOnly Instances As New Dictionary(Of Type, Object)
    Private Loaded As Boolean
    Private ModalTimer As Timer
    ' The modal form whose answer is awaited.
    Private Asked As Form

    Sub Main()
        Load()
        NewDrawing(Directory.GetCurrentDirectory())
        CommandLoop()
    End Sub

    Public Sub Load()
        If Loaded Then Return
        For Each t In Assembly.LoadFrom(Path.Combine(HostFolder, "MelleRia.dll")).GetTypes()
            For Each m In t.GetMethods(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
                Try
                    For Each a In m.GetCustomAttributes(Of Autodesk.AutoCAD.Runtime.CommandMethodAttribute)()
                        If Not Commands.ContainsKey(a.GlobalName) Then Commands.Add(a.GlobalName, m)
                    Next
                Catch ex As FileNotFoundException
                    ' Mono has no WPF, so a method whose signature names a WPF type (a ribbon image) can't be read; it is no command.
                End Try
            Next
        Next
        HostConsole.CommandRunner = AddressOf RunCommand
        ' The explorer.exe stand-in is built beside the host.
        Environment.SetEnvironmentVariable("PATH", HostFolder & Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Loaded = True
    End Sub

    Public Sub NewDrawing(folder As String)
        Instances.Clear()
        Application.DocumentManager.Open(Path.Combine(Path.GetFullPath(folder), "Drawing1.dwg"), False)
    End Sub

    ' Runs the Command: loop on the text as input and returns all it printed.
    Public Function Run(input As String) As String
        Dim out = Console.Out, typed = HostConsole.Input, printed As New StringWriter()
        Console.SetOut(printed)
        HostConsole.Input = New StringReader(input)
        Try
            CommandLoop()
        Finally
            Console.SetOut(out)
            HostConsole.Input = typed
        End Try
        Return printed.ToString()
    End Function

    ' Commands run with the host's folder as the current directory, as AutoCAD's is its own folder: Mono starts
    ' explorer.exe (Process.Start("explorer.exe", ...)) from the current directory.
    Private Sub CommandLoop()
        Dim cwd = Directory.GetCurrentDirectory()
        Directory.SetCurrentDirectory(HostFolder)
        If ModalTimer Is Nothing AndAlso Environment.GetEnvironmentVariable("DISPLAY") <> "" Then
            ModalTimer = New Timer With {.Interval = 100}
            AddHandler ModalTimer.Tick, AddressOf FeedModalForm
            ModalTimer.Start()
        End If
        Try
            Do
                Console.Out.Write(vbLf & "Command: ")
                Dim line = HostConsole.ReadLine()
                If line Is Nothing Then Exit Do
                If line.Trim() <> "" AndAlso line <> "*Cancel*" Then RunCommand(line.Trim())
            Loop
            Console.Out.WriteLine()
        Finally
            Directory.SetCurrentDirectory(cwd)
        End Try
    End Sub

    ' A form the plug-in shows with ShowDialog takes the next input line: an empty line presses its AcceptButton,
    ' "*Cancel*" (or the end of input) closes it with Cancel, other text goes into its focused control. The line is
    ' awaited tick by tick, so a form closed on the screen ends its command at once and leaves the line to the next read.
    Private Sub FeedModalForm(sender As Object, e As EventArgs)
        Dim dialog = Windows.Forms.Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal)
        If dialog Is Nothing Then Return
        If dialog IsNot Asked Then Console.Out.Write(vbLf)
        Asked = dialog
        Dim line As String = Nothing
        If Not HostConsole.TryReadLine(line) Then Return
        Asked = Nothing
        If line Is Nothing OrElse line = "*Cancel*" Then
            dialog.DialogResult = DialogResult.Cancel
        ElseIf line = "" Then
            dialog.AcceptButton?.PerformClick()
        ElseIf dialog.ActiveControl IsNot Nothing Then
            dialog.ActiveControl.Text = line
        End If
    End Sub

    Private Sub RunCommand(name As String)
        Dim ed = Application.DocumentManager.MdiActiveDocument.Editor
        Try
            Select Case name.ToUpperInvariant()
                Case "PLINE" : Pline()
                Case "LIST" : List()
                Case "-PURGE" : Purge()
                Case Else
                    Dim m As MethodInfo = Nothing
                    If Not Commands.TryGetValue(name, m) Then
                        ed.WriteMessage(vbLf & "Unknown command """ & name.ToUpperInvariant() & """.  Press F1 for help.")
                        Return
                    End If
                    Dim target As Object = Nothing
                    If Not m.IsStatic AndAlso Not Instances.TryGetValue(m.DeclaringType, target) Then
                        target = Activator.CreateInstance(m.DeclaringType, True)
                        Instances.Add(m.DeclaringType, target)
                    End If
                    m.Invoke(target, Nothing)
            End Select
        Catch ex As System.Exception
            Dim err = If(TypeOf ex Is TargetInvocationException, ex.InnerException, ex)
            ed.WriteMessage(vbLf & err.GetType().FullName & ": " & err.Message)
        End Try
    End Sub

    Private Function Ask(prompt As String) As String
        Console.Out.Write(prompt)
        Dim line = HostConsole.ReadLine()
        Return If(line Is Nothing OrElse line = "*Cancel*", Nothing, line.Trim())
    End Function

    ' PLINE: one vertex a line, an empty line ends, C closes; the polyline goes to model space on the current layer.
    Private Sub Pline()
        Dim db = Application.DocumentManager.MdiActiveDocument.Database
        Dim pl As New Polyline()
        Dim line = Ask(vbLf & "Specify start point: ")
        Do Until String.IsNullOrEmpty(line)
            If line.Equals("C", StringComparison.OrdinalIgnoreCase) AndAlso pl.NumberOfVertices > 1 Then
                pl.Closed = True
                Exit Do
            End If
            Dim v(2) As Double, parts = line.Split(","c)
            If (parts.Length = 2 OrElse parts.Length = 3) AndAlso Enumerable.Range(0, parts.Length).All(
                Function(i) Double.TryParse(parts(i), NumberStyles.Float, CultureInfo.InvariantCulture, v(i))) Then
                pl.AddVertexAt(pl.NumberOfVertices, New Point2d(v(0), v(1)), 0, 0, 0)
            Else
                Console.Out.Write(vbLf & "Point or option keyword required.")
            End If
            line = Ask(vbLf & If(pl.NumberOfVertices = 0, "Specify start point: ", "Specify next point or [Close]: "))
        Loop
        If pl.NumberOfVertices < 2 Then Return
        Using tr = db.TransactionManager.StartTransaction()
            Dim ms As BlockTableRecord = tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(db), OpenMode.ForWrite)
            pl.SetDatabaseDefaults()
            ms.AppendEntity(pl)
            tr.AddNewlyCreatedDBObject(pl, True)
            tr.Commit()
        End Using
    End Sub

    Private Function Pt(p As Point3d) As String
        Return String.Format(CultureInfo.InvariantCulture, "X={0:F4}  Y={1:F4}  Z={2:F4}", p.X, p.Y, p.Z)
    End Function

    ' LIST: every model-space entity with its main data and the Xrecords of its extension dictionary.
    Private Sub List()
        Dim db = Application.DocumentManager.MdiActiveDocument.Database
        Dim ed = Application.DocumentManager.MdiActiveDocument.Editor
        Using tr = db.TransactionManager.StartTransaction()
            For Each id As ObjectId In CType(tr.GetObject(SymbolUtilityServices.GetBlockModelSpaceId(db), OpenMode.ForRead), BlockTableRecord)
                Dim ent As Entity = tr.GetObject(id, OpenMode.ForRead)
                ed.WriteMessage(vbLf & "{0}  Handle = {1}  Layer: ""{2}""  Color: {3}", ent.GetType().Name, ent.Handle,
                                ent.Layer, If(ent.ColorIndex = 256, "BYLAYER", If(ent.ColorIndex = 0, "BYBLOCK", CStr(ent.ColorIndex))))
                Select Case True
                    Case TypeOf ent Is Polyline
                        Dim pl As Polyline = ent
                        For i = 0 To pl.NumberOfVertices - 1
                            ed.WriteMessage(vbLf & "    at point  " & Pt(pl.GetPoint3dAt(i)) & If(pl.GetBulgeAt(i) <> 0, "  bulge " & pl.GetBulgeAt(i).ToString(CultureInfo.InvariantCulture), ""))
                        Next
                        If pl.Closed Then ed.WriteMessage(vbLf & "    Closed")
                    Case TypeOf ent Is Polyline3d
                        For Each vertexId As ObjectId In CType(ent, Polyline3d)
                            ed.WriteMessage(vbLf & "    at point  " & Pt(CType(tr.GetObject(vertexId, OpenMode.ForRead), PolylineVertex3d).Position))
                        Next
                    Case TypeOf ent Is Line
                        ed.WriteMessage(vbLf & "    from point  " & Pt(CType(ent, Line).StartPoint) & vbLf & "      to point  " & Pt(CType(ent, Line).EndPoint))
                    Case TypeOf ent Is DBPoint
                        ed.WriteMessage(vbLf & "    at point  " & Pt(CType(ent, DBPoint).Position))
                    Case TypeOf ent Is BlockReference
                        ed.WriteMessage(vbLf & "    at point  " & Pt(CType(ent, BlockReference).Position))
                    Case TypeOf ent Is DBText
                        ed.WriteMessage(vbLf & "    text  " & CType(ent, DBText).TextString & vbLf & "    at point  " & Pt(CType(ent, DBText).Position))
                    Case TypeOf ent Is MText
                        ed.WriteMessage(vbLf & "    Contents: " & CType(ent, MText).Contents & vbLf & "    at point  " & Pt(CType(ent, MText).Location))
                End Select
                If Not ent.ExtensionDictionary.IsNull Then
                    For Each entry As DBDictionaryEntry In CType(tr.GetObject(ent.ExtensionDictionary, OpenMode.ForRead), DBDictionary)
                        Dim xrec = TryCast(tr.GetObject(entry.Value, OpenMode.ForRead), Xrecord)
                        If xrec?.Data IsNot Nothing Then ed.WriteMessage(vbLf & "    " & entry.Key & ": " & String.Join(", ", xrec.Data.AsArray().Select(Function(tv) tv.Value)))
                    Next
                End If
            Next
            tr.Commit()
        End Using
    End Sub

    ' -PURGE as PurgeAll answers it: type of objects (All), names (*), verify each name (No).
    Private Sub Purge()
        Dim db = Application.DocumentManager.MdiActiveDocument.Database
        Dim ed = Application.DocumentManager.MdiActiveDocument.Editor
        Dim kind = Ask(vbLf & "Enter type of unused objects to purge [Dimstyles/LAyers/LTypes/textSTyles/All]: ")
        If kind Is Nothing Then Return
        Dim tables = {(db.DimStyleTableId, "dimension style", "D"), (db.LayerTableId, "layer", "LA"),
                      (db.LinetypeTableId, "linetype", "LT"), (db.TextStyleTableId, "text style", "ST")}.
            Where(Function(t) kind.ToUpperInvariant() = t.Item3 OrElse "ALL".StartsWith(kind.ToUpperInvariant())).ToList()
        If tables.Count = 0 OrElse kind = "" Then
            ed.WriteMessage(vbLf & "Invalid option keyword.")
            Return
        End If
        Dim names = Ask(vbLf & "Enter name(s) to purge <*>: ")
        If names Is Nothing Then Return
        Dim verify = Ask(vbLf & "Verify each name to be purged? [Yes/No] <Y>: ")
        If verify Is Nothing Then Return
        Dim verifyEach = Not verify.ToUpperInvariant().StartsWith("N")
        For Each table In tables
            Using tr = db.TransactionManager.StartTransaction()
                Dim ids As New ObjectIdCollection()
                For Each id As ObjectId In CType(tr.GetObject(table.Item1, OpenMode.ForRead), SymbolTable)
                    If CType(tr.GetObject(id, OpenMode.ForRead), SymbolTableRecord).Name.ToUpperInvariant() Like If(names = "", "*", names.ToUpperInvariant()) Then ids.Add(id)
                Next
                db.Purge(ids)
                Dim count = 0
                For Each id As ObjectId In ids
                    Dim rec As SymbolTableRecord = tr.GetObject(id, OpenMode.ForWrite)
                    If verifyEach AndAlso Not (If(Ask(vbLf & "Purge " & table.Item2 & " """ & rec.Name & """? [Yes/No] <N>: "), "")).ToUpperInvariant().StartsWith("Y") Then Continue For
                    ed.WriteMessage(vbLf & "Deleting " & table.Item2 & " """ & rec.Name & """.")
                    rec.Erase()
                    count += 1
                Next
                tr.Commit()
                ed.WriteMessage(vbLf & If(count = 0, "No unreferenced " & table.Item2 & "s found.", count & " " & table.Item2 & If(count = 1, "", "s") & " deleted."))
            End Using
        Next
    End Sub

End Module
