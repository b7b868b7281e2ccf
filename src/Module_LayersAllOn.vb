' Registers a command that runs the earthworks layer routine and then the obstructions layer
' routine from other modules, in that order, with nothing passed between them.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Colors

Public Module Module_LayersAllOn
    <CommandMethod("LayersAllOn")>
    Sub LayersAllOn()

        Dim doc = Application.DocumentManager.MdiActiveDocument()
        Dim db As Database = doc.Database
        Dim ed As Editor = doc.Editor

        Module_LayersEarthworksOn.LayersEarthworksOn()
        Module_LayersObstructionsOn.LayersObstructionsOn()

    End Sub
End Module
