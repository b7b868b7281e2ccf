' Creates or updates a named layer and makes it the current layer. AddLay first cleans the name,
' then opens a single transaction. In it, the function either adds a new layer with the given ACI
' colour, or recolours and thaws the existing layer. It then sets the drawing's current layer
' before committing.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Colors
Imports System.Text

Public Module Module_Functions_Layers

    <CommandMethod("Command_AddLay")>
    Sub Command_AddLay()

    End Sub


    Public Function AddLay(LayName As String, LayCol As Integer)
        LayName = LayName.Trim()

        Dim allowedChars As String = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789_-{}[]+!£$%^&().@'#~ "
        Dim sb As New StringBuilder()

        ' Each character outside the allowed set is replaced with an underscore rather than
        ' dropped, so the length is kept: "Road/Sign" becomes "Road_Sign".
        For Each c As Char In LayName
            If allowedChars.Contains(c) Then
                sb.Append(c)
            Else
                sb.Append("_"c)
            End If
        Next

        LayName = sb.ToString()


        ' Handle the case where the string becomes empty after removing invalid characters
        If String.IsNullOrEmpty(LayName) Then
            ' Because characters are replaced, not removed, this branch is reached only when the
            ' trimmed input is itself empty, e.g. all spaces. Format N gives 32 hex digits without
            ' hyphens, and the first 8 are kept.
            LayName = "Layer_" & Guid.NewGuid().ToString("N").Substring(0, 8)
        End If

        Dim db = Application.DocumentManager.MdiActiveDocument.Database

        ' Start a transaction
        Using tr As Transaction = db.TransactionManager.StartTransaction()

            ' Open the Layer table for read
            Dim lt As LayerTable = tr.GetObject(db.LayerTableId,
                                   OpenMode.ForRead)

            Dim ltr As LayerTableRecord

            ' The cleaned name is used for the lookup, the creation and setting the current layer,
            ' so all three refer to the same record.
            If Not lt.Has(LayName) Then
                ' Create our new layer table record...
                lt.UpgradeOpen()
                ltr = New LayerTableRecord()
                ' ... and set its properties
                With ltr
                    ' Name the layer
                    .Name = LayName
                    .Color = Autodesk.AutoCAD.Colors.Color.FromColorIndex(ColorMethod.ByAci, LayCol)
                End With

                ' Add the new layer to the Layer table

                lt.Add(ltr)
                tr.AddNewlyCreatedDBObject(ltr, True)
            Else
                ' An existing layer is reopened for write, so its colour is overwritten with
                ' LayCol; its other properties stay as they are.
                ltr = tr.GetObject(lt(LayName), OpenMode.ForWrite)
                ltr.Color = Autodesk.AutoCAD.Colors.Color.FromColorIndex(ColorMethod.ByAci, LayCol)
                If ltr.IsFrozen = True Then
                    ltr.IsFrozen = False
                End If
            End If

            ' This comes after the add, since lt(LayName) must resolve to a record that already
            ' exists in the table.
            db.Clayer = lt(LayName)

            ' Commit our changes

            tr.Commit()

        End Using

    End Function

End Module
