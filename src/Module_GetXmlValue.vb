Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Colors

Public Module Module_GetXmlValue
    <CommandMethod("GetXmlValue")>
    Sub GetXmlValue()
        Dim doc = Application.DocumentManager.MdiActiveDocument
        Dim ed As Editor = doc.Editor

        Dim xmlFilePath As String = Fold_Main_Loc & "\DialogSaves\OS_Path.xml"
        Dim elementName As String = "TextBoxValue1"

        Dim myReturnVal As String = Module_GetXmlValue.GetXmlValue(xmlFilePath, elementName)

        MsgBox(myReturnVal)

    End Sub

    ''' <summary>
    ''' Returns the inner text of the first element named elementName anywhere in the file, or an empty
    ''' string when the file or element is missing.
    ''' </summary>
    Function GetXmlValue(ByVal xmlFilePath As String, ByVal elementName As String) As String
        Dim returnedVal As String = ""

        ' Load the XML file
        If System.IO.File.Exists(xmlFilePath) Then
            Dim xmlDoc As New Xml.XmlDocument()
            xmlDoc.Load(xmlFilePath)

            ' Retrieve the value of the XML node
            Dim xmlNode As System.Xml.XmlNode = xmlDoc.SelectSingleNode("//" & elementName)
            If xmlNode IsNot Nothing Then
                returnedVal = xmlNode.InnerText
            End If
        End If
        Return returnedVal

    End Function

End Module
