' Exports verge and width measurements, keyed by index, from the drawing to a CSV file. After the
' licence check and a save dialog, one transaction makes two passes over model space. The first
' maps each index string to the plain text of a DBText or MText whose "VergeWidths" Xrecord begins
' with "ChainageText". The second stores polyline lengths in four dictionaries keyed by the same
' index, picked by the first two text values of the polyline's "VergeWidths" Xrecord. The index is
' the only link between a chainage label and its lengths. Polyline indices are sorted by parsed
' chainage, and ExportToCsv writes one row for each.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports System.IO
Imports System.Text
Imports System.Windows.Forms

Public Class Module_VergeWidthsToCsv
    <CommandMethod("VergeWidthsToCsv")>
    Public Sub VergeWidthsToCsv()

        Dim doc As Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        'LICENCE SPRING SECURITY CHECK
        If LicenceSpring_CheckSecurity() = False Then
            ed.WriteMessage(vbLf & "Licence Spring Security Failed!")
            Return
        End If
        '***************************************************

        ' Set up save file dialog
        Dim saveFileDialog As New SaveFileDialog()
        saveFileDialog.Filter = "CSV File|*.csv"
        saveFileDialog.Title = "Save Verge Widths Report"
        ' The suggested name is stamped with the current date and time down to the second.
        saveFileDialog.FileName = "VergeWidthsData_" & DateTime.Now.ToString("yyyyMMdd_HHmmss")

        ' Cancelling the dialog ends the command before any drawing data is read.
        If saveFileDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub

        Dim filePath As String = saveFileDialog.FileName

        Try
            Using tr As Transaction = db.TransactionManager.StartTransaction()
                ' Dictionaries to store polylines grouped by VergeWidths XRecord values
                Dim vergeGroups As New Dictionary(Of String, Double)  ' For EarthworksLines,OffsetLines
                Dim hsAGroups As New Dictionary(Of String, Double)    ' For VergeWidthLines,WidthLines  
                Dim hsBGroups As New Dictionary(Of String, Double)    ' For Type2Lines,WidthLines
                Dim carriagewayGroups As New Dictionary(Of String, Double) ' For BackLines,WidthLines
                Dim chainageGroups As New Dictionary(Of String, String)  ' For ChainageText values

                ' Get all objects in model space
                Dim bt As BlockTable = DirectCast(tr.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)
                Dim btr As BlockTableRecord = DirectCast(tr.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead), BlockTableRecord)

                ' First pass: collect chainage text values from Xrecords using plain text extraction
                For Each objId As ObjectId In btr
                    Dim ent As Entity = TryCast(tr.GetObject(objId, OpenMode.ForRead), Entity)

                    If ent Is Nothing Then Continue For

                    ' Check for chainage text (DBText or MText)
                    If TypeOf ent Is DBText OrElse TypeOf ent Is MText Then

                        If Not ent.ExtensionDictionary.IsNull Then
                            Dim extDict As DBDictionary = DirectCast(tr.GetObject(ent.ExtensionDictionary, OpenMode.ForRead), DBDictionary)

                            If extDict.Contains("VergeWidths") Then
                                Dim xrecId As ObjectId = extDict.GetAt("VergeWidths")
                                Dim xrec As Xrecord = DirectCast(tr.GetObject(xrecId, OpenMode.ForRead), Xrecord)
                                Dim data As New List(Of String)

                                ' Only Text-coded values are kept, trimmed and in order, so
                                ' positions count among text values alone: (Text "ChainageText",
                                ' Int32 4, Text " 12 ") yields ["ChainageText", "12"].
                                Dim enum1 As ResultBufferEnumerator = xrec.Data.GetEnumerator()
                                While enum1.MoveNext()
                                    Dim val As TypedValue = enum1.Current
                                    If val.TypeCode = DxfCode.Text Then
                                        data.Add(val.Value.ToString().Trim())
                                    End If
                                End While

                                ' Two values suffice here, the marker and the index; the chainage
                                ' itself comes from the label's visible text, not the Xrecord.
                                If data.Count >= 2 Then
                                    If data(0) = "ChainageText" Then
                                        Dim indexValue As String = data(1).Trim()
                                        Dim plainTextValue As String = GetPlainText(ent)

                                        ' Empty labels are not stored, so their index gets an
                                        ' empty Chainage cell and sorts as 0.
                                        If Not String.IsNullOrEmpty(plainTextValue) Then
                                            chainageGroups(indexValue) = plainTextValue
                                            ed.WriteMessage(vbLf & "Found chainage [" & indexValue & "]: " & plainTextValue)
                                        End If
                                    End If
                                End If
                            End If
                        End If

                    End If

                Next

                ' Second pass: collect ALL matching values from VergeWidths Xrecords and group them
                For Each objId As ObjectId In btr
                    Dim ent As Entity = TryCast(tr.GetObject(objId, OpenMode.ForRead), Entity)

                    If ent Is Nothing Then Continue For

                    ' Process polylines
                    If TypeOf ent Is Polyline Then

                        Dim pl As Polyline = DirectCast(ent, Polyline)

                        ' Check for extension dictionary
                        If pl.ExtensionDictionary.IsNull Then Continue For

                        Dim extDict As DBDictionary = DirectCast(tr.GetObject(pl.ExtensionDictionary, OpenMode.ForRead), DBDictionary)

                        If extDict.Contains("VergeWidths") Then
                            Dim xrecId As ObjectId = extDict.GetAt("VergeWidths")
                            Dim xrec As Xrecord = DirectCast(tr.GetObject(xrecId, OpenMode.ForRead), Xrecord)
                            Dim data As New List(Of String)

                            Dim enum1 As ResultBufferEnumerator = xrec.Data.GetEnumerator()
                            While enum1.MoveNext()
                                Dim val As TypedValue = enum1.Current
                                If val.TypeCode = DxfCode.Text Then
                                    data.Add(val.Value.ToString().Trim())
                                End If
                            End While

                            ' Check if we have the expected data format: Group, Type, Index
                            If data.Count >= 3 Then
                                Dim indexValue As String = data(2).Trim()

                                ' Group by data pattern and collect ALL matching index values
                                If data(0) = "EarthworksLines" AndAlso data(1) = "OffsetLines" Then
                                    ' Length covers the whole polyline, arcs included: a polyline
                                    ' tagged (EarthworksLines, OffsetLines, 12) of length 3.5 sets
                                    ' vergeGroups("12") to 3.5.
                                    vergeGroups(indexValue) = pl.Length  ' Store index value with length
                                ElseIf data(0) = "VergeWidthLines" AndAlso data(1) = "WidthLines" Then
                                    hsAGroups(indexValue) = pl.Length
                                ElseIf data(0) = "Type2Lines" AndAlso data(1) = "WidthLines" Then
                                    hsBGroups(indexValue) = pl.Length
                                ElseIf data(0) = "BackLines" AndAlso data(1) = "WidthLines" Then
                                    carriagewayGroups(indexValue) = pl.Length
                                End If
                            End If
                        End If
                    End If
                Next

                ' Get ALL unique index values that have matching polylines across all groups
                Dim allMatchingValues As New HashSet(Of String)
                ' Rows come only from indices seen on polylines, so a chainage label whose index
                ' no polyline uses never reaches the file.
                allMatchingValues.UnionWith(vergeGroups.Keys)
                allMatchingValues.UnionWith(hsAGroups.Keys)
                allMatchingValues.UnionWith(hsBGroups.Keys)
                allMatchingValues.UnionWith(carriagewayGroups.Keys)

                ' Convert to list and sort
                Dim sortedValues As New List(Of String)(allMatchingValues)
                ' An index without a label, or with unreadable text, sorts as 0 and lands first;
                ' OrderBy is stable, so such ties keep the set's enumeration order.
                sortedValues = sortedValues.OrderBy(Function(x) ParseChainageToDouble(If(chainageGroups.ContainsKey(x), chainageGroups(x), "0"))).ToList()

                ' Export to CSV with 6 columns
                If sortedValues.Count > 0 Then
                    ' No file is created when nothing matched.
                    ExportToCsv(sortedValues, vergeGroups, hsAGroups, hsBGroups, carriagewayGroups, chainageGroups, filePath, ed)
                    ed.WriteMessage(vbLf & "Verge widths data exported to CSV successfully!")
                    ed.WriteMessage(vbLf & "CSV file saved to: " & filePath)
                Else
                    ed.WriteMessage(vbLf & "No verge widths data found to export.")
                End If

                ' Nothing in the drawing was changed, so committing only closes the read
                ' transaction.
                tr.Commit()
            End Using

        Catch ex As Exception
            ' Any failure, including one while writing the file, ends here; the transaction is
            ' then disposed without commit.
            ed.WriteMessage(vbLf & "Error: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' DBText is trimmed. MText keeps the text and drops the formatting: braces, codes with a value
    ''' up to their semicolon (\fArial; \A1;) and two-character codes, with \P read as a space and
    ''' \\ \{ \} as the character. So "{\fArial;1+250}\P" gives "1+250".
    ''' </summary>
    Private Function GetPlainText(ByVal entity As Entity) As String
        If TypeOf entity Is DBText Then
            Return DirectCast(entity, DBText).TextString.Trim()
        ElseIf TypeOf entity Is MText Then
            Dim mtext As MText = DirectCast(entity, MText)
            ' Remove formatting codes from MText content
            Dim rawContents As String = mtext.Contents
            Dim plainText As New StringBuilder()

            Dim i As Integer = 0
            While i < rawContents.Length
                If rawContents(i) = "{"c OrElse rawContents(i) = "}"c Then
                    i += 1 ' A brace only scopes formatting; the text inside is kept
                ElseIf rawContents(i) = "\"c AndAlso i + 1 < rawContents.Length Then
                    Dim code As Char = rawContents(i + 1)
                    If code = "P"c Then plainText.Append(" "c)
                    If "\{}".IndexOf(code) >= 0 Then plainText.Append(code)
                    ' Every code consumes the backslash and its letter. \P also emits a space, and
                    ' an escaped \, { or } emits itself; any other code such as \L emits nothing.
                    i += 2
                    ' These codes carry a value up to a semicolon, so "\H2.5x;12" reduces to "12";
                    ' with no semicolon the rest of the string is consumed.
                    If "fFHCcTQWAp".IndexOf(code) >= 0 Then
                        While i < rawContents.Length AndAlso rawContents(i) <> ";"c
                            i += 1
                        End While
                        i += 1 ' Skip the semicolon
                    End If
                Else
                    plainText.Append(rawContents(i))
                    i += 1
                End If
            End While

            Return plainText.ToString().Trim()
        End If

        ' Its one caller passes only DBText or MText, but any other entity would get an empty
        ' string.
        Return ""
    End Function

    ''' <summary>
    ''' Writes rows in the order of the list it is given, which the caller has already sorted by
    ''' chainage, and overwrites any existing file.
    ''' </summary>
    Private Sub ExportToCsv(ByVal allMatchingValues As List(Of String),
                        ByVal vergeGroups As Dictionary(Of String, Double),
                        ByVal hsAGroups As Dictionary(Of String, Double),
                        ByVal hsBGroups As Dictionary(Of String, Double),
                        ByVal carriagewayGroups As Dictionary(Of String, Double),
                        ByVal chainageGroups As Dictionary(Of String, String),
                        ByVal filePath As String, ed As Editor)

        Using writer As New StreamWriter(filePath, False, System.Text.Encoding.Default)
            ' Write CSV header with version and column names
            writer.WriteLine("rrrapVersionNumber,3")
            writer.WriteLine("Chainage,Width of verge,Width of adjacent Hardshoulder / Hardstrip (A),Width of adjacent Hardshoulder / Hardstrip (B),Carriageway width from Psb nearside to Psb offside,Comment")

            ' Write data rows - create a row for EVERY matching polyline set
            For Each index In allMatchingValues
                Dim chainage As String = If(chainageGroups.ContainsKey(index), chainageGroups(index), "")
                ' A missing group is written as 0.000, so a zero cell can mean either no polyline
                ' or one of zero length.
                Dim vergeSum As Double = If(vergeGroups.ContainsKey(index), vergeGroups(index), 0.0)
                Dim hsASum As Double = If(hsAGroups.ContainsKey(index), hsAGroups(index), 0.0)
                Dim hsBSum As Double = If(hsBGroups.ContainsKey(index), hsBGroups(index), 0.0)
                Dim carriagewaySum As Double = If(carriagewayGroups.ContainsKey(index), carriagewayGroups(index), 0.0)

                ed.WriteMessage(vbLf & "Writing row - Index: " & index & ", Chainage: '" & chainage & "'")
                If String.IsNullOrEmpty(chainage) Then
                    ed.WriteMessage(vbLf & "WARNING: No matching chainage text for index: " & index)
                End If

                ' F3 with the invariant culture writes 3.14159 as 3.142 and always uses a dot, so
                ' a locale comma can't split a field.
                Dim line As String = String.Format(System.Globalization.CultureInfo.InvariantCulture, "{0},{1},{2},{3},{4},{5}",
                                               EscapeCsvField(chainage),
                                               vergeSum.ToString("F3", System.Globalization.CultureInfo.InvariantCulture),
                                               hsASum.ToString("F3", System.Globalization.CultureInfo.InvariantCulture),
                                               hsBSum.ToString("F3", System.Globalization.CultureInfo.InvariantCulture),
                                               carriagewaySum.ToString("F3", System.Globalization.CultureInfo.InvariantCulture),
                                               EscapeCsvField(""))  ' Empty comment field
                writer.WriteLine(line)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Quotes a field only when it holds a comma, quote or line break, doubling inner quotes: 1,250
    ''' becomes "1,250" and a"b becomes "a""b".
    ''' </summary>
    Private Function EscapeCsvField(field As String) As String
        ' Handle empty strings
        If String.IsNullOrEmpty(field) Then
            Return ""
        End If

        ' Escape problematic characters
        If field.Contains(",") OrElse field.Contains("""") OrElse field.Contains(vbCr) OrElse field.Contains(vbLf) Then
            ' If field contains commas, quotes, or line breaks, wrap in quotes
            Return """" & field.Replace("""", """""") & """"
        Else
            Return field
        End If
    End Function

    ''' <summary>
    ''' Turns a chainage label into a number for sorting, returning 0 for anything it can't read.
    ''' Spaces, "km" and then every letter "m" are stripped first, so " 1 + 250.5m " becomes
    ''' "1+250.5".
    ''' </summary>
    Private Function ParseChainageToDouble(ByVal chainage As String) As Double
        If String.IsNullOrEmpty(chainage) Then Return 0.0

        ' Remove common unit suffixes and clean up the string
        Dim cleaned As String = chainage.Trim().Replace(" ", "").Replace("km", "").Replace("m", "")

        ' Handle chainage format like "0+000", "1+250", etc.
        If cleaned.Contains("+") Then
            Dim parts() As String = cleaned.Split("+"c)
            ' Exactly one plus sign splits kilometres from metres: "1+250.5" gives 1 × 1000 +
            ' 250.5 = 1250.5. If either side fails to parse, or there are more plus signs, the
            ' plain parse below also fails and the result is 0.
            If parts.Length = 2 Then
                Dim kilometers As Double = 0
                Dim meters As Double = 0

                ' Parse the kilometer part
                If Double.TryParse(parts(0), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, kilometers) AndAlso
                   Double.TryParse(parts(1), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, meters) Then
                    Return kilometers * 1000 + meters  ' Convert to total meters
                End If
            End If
        End If

        ' Try to parse as simple number
        Dim result As Double = 0.0
        ' Plain numbers such as "125.46" parse directly; NumberStyles.Float also accepts a leading
        ' sign and an exponent.
        If Double.TryParse(cleaned, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, result) Then
            Return result
        End If

        Return 0.0  ' Default return value
    End Function

End Class
