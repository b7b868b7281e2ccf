' Lets the user pick a hazard category and a type that depends on it, and keeps the two chosen
' indexes between openings in an XML file named after the form. On load, a default file with both
' indexes at zero is written if none exists, then the file is read back and the selections are
' restored. Restoring the category index raises Cb_HazCat_SelectedIndexChanged, which rebuilds the
' type list, so the category has to be set before the type. OK writes the current indexes through
' the same SaveLoadManager and closes with DialogResult.OK.
Imports System.IO
Imports System.Runtime.Caching
Imports System.Xml.Serialization

Public Class Tag_Options_Dialog
    ''' <summary>
    ''' One manager, typed to Dialog4ItemsData, serves default creation, loading and the OK save, so
    ''' all three read and write the same shape of data.
    ''' </summary>
    Private saveManager As New SaveLoadManager(Of Dialog4ItemsData)()


    Private Sub Tag_Options_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Load data here
        EnsureFileExists()
        ' EnsureFileExists must run first so that a first opening loads the zero defaults instead
        ' of failing on a missing file.
        LoadDialogData()

    End Sub

    ' Used in "Tag_Options_Load"
    Private Function GetSaveFilePath() As String
        ' The form's Name gives the file name, so a form named X reads and writes X.xml, and forms
        ' with different names keep separate files.
        Dim fileName As String = Me.Name & ".xml"
        ' Path.Combine adds the directory separator between the folder held in
        ' Fold_DialogSaves_Loc and the file name.
        Return Path.Combine(Fold_DialogSaves_Loc, fileName)
    End Function
    ' Used in "Tag_Options_Load"
    Private Sub EnsureFileExists()
        Dim filePath As String = GetSaveFilePath()
        ' Writes only when the file is absent, so earlier saved choices are never overwritten
        ' here.
        If Not File.Exists(filePath) Then
            ' Zero selects the first entry of each combo box once the data is loaded.
            Dim dialogData As New Dialog4ItemsData With {
                    .PullDown_Cat = 0,
                    .PullDown_Type = 0
                }
            saveManager.SaveData(dialogData, filePath)
        End If
    End Sub

    ' Used in "Tag_Options_Load"
    Private Sub LoadDialogData()
        Dim filePath As String = GetSaveFilePath()
        Try
            ' Only FileNotFoundException and InvalidOperationException are caught below; either
            ' one is shown in a message box, and the form stays open with whatever selections it
            ' already had.
            Dim dialogData = saveManager.LoadData(filePath)
            ' Setting this index triggers the category handler, which clears Cb_HazType, refills
            ' it for the new category and selects index 0. CInt turns the stored Double back into
            ' an index, e.g. 3.0 becomes 3.
            Cb_HazCat.SelectedIndex = CInt(dialogData.PullDown_Cat)
            ' Runs after the list is refilled, so it replaces the handler's default of 0 with the
            ' saved type. The index is only meaningful against the list built for the saved
            ' category.
            Cb_HazType.SelectedIndex = CInt(dialogData.PullDown_Type)
        Catch ex As FileNotFoundException
            MessageBox.Show("File not found: " & ex.Message)
        Catch ex As InvalidOperationException
            MessageBox.Show("Error loading dialog data: " & ex.Message)
        End Try
    End Sub

    ' Create variables of values required to be pass back to main code 
    <Serializable()>
    Public Class Dialog4ItemsData
        ''' <summary>
        ''' Holds a combo box index, not item text. An empty selection is stored as -1, and setting
        ''' SelectedIndex to -1 on load clears the selection again.
        ''' </summary>
        Public Property PullDown_Cat As Double
        Public Property PullDown_Type As Double
    End Class

    ''' <summary>
    ''' Saves positions rather than labels, so changing the order of any item list changes what a
    ''' saved file selects.
    ''' </summary>
    Private Sub Btn_OK_Click(sender As Object, e As EventArgs) Handles Btn_OK.Click
        Dim dialogData As New Dialog4ItemsData()

        ' Assign values from form inputs
        dialogData.PullDown_Cat = Cb_HazCat.SelectedIndex
        ' Read after the category, and its value depends on which list the category handler last
        ' built.
        dialogData.PullDown_Type = Cb_HazType.SelectedIndex

        ' Create file path
        Dim filePath As String = GetSaveFilePath()

        ' Save data using SaveLoadManager
        saveManager.SaveData(dialogData, filePath)

        ' Close the form with OK result
        Me.DialogResult = DialogResult.OK
        ' DialogResult is set before closing so that a caller using ShowDialog receives OK.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Nothing is written on cancel, so the file keeps the choices from the last OK.
    ''' </summary>
    Private Sub Btn_Cancel_Click(sender As Object, e As EventArgs)
        ' The caller receives Cancel and can ignore the selections.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ' Logic to change items in combo box "Cb_HazType" based on what code is selected in "Cb_HazCat"
    Private Sub Cb_HazCat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cb_HazCat.SelectedIndexChanged

        ' Clearing first stops lists from piling up across category changes. If the selected
        ' category matches none of the strings below, or nothing is selected, the type box stays
        ' empty.
        Cb_HazType.Items.Clear()
        ' Matching is on the exact item text, so these strings must equal the Cb_HazCat items
        ' character for character. A renamed item would leave the type list empty without any
        ' error.
        If Cb_HazCat.SelectedItem?.ToString() = "300 Fencing" Then
            Cb_HazType.Items.AddRange({
                "Wooden fence e.g. post and rail",
                    "Hurdle, strained wire fence",
                    "Chain link / welded mesh / palisade",
                    "Close boarded fence - timber / concrete",
                    "Brick / block wall",
                    "Concrete panel wall",
                    "Masonry wall",
                    "Dry stone wall"})
            ' Selecting the first entry means a type is always chosen after a category change that
            ' builds a list. This also raises Cb_HazType_SelectedIndexChanged.
            Cb_HazType.SelectedIndex = 0
        End If

        ' Each category is tested with its own If rather than ElseIf, so every test runs. Because
        ' the strings are all different, at most one list is added.
        If Cb_HazCat.SelectedItem?.ToString() = "400 Parapets" Then
            Cb_HazType.Items.AddRange({
            "Parapet over vertical drop less than 2m",
            "Parapet over vertical drop >2m",
            "Pedestrian Guardrail",
            "Bridge Abutment - smooth faced",
            "Bridge Abutment - rough faced",
            "Bridge Pier",
            "Other structure - smooth faced",
            "Other structure - rough faced",
            "Bridge abutment to BS EN 1991-1-7 - smooth faced",
            "Bridge abutment to BS EN 1991-1-7 - rough faced",
            "Bridge Pier to BS EN 1991-1-7",
            "Other structure to BS EN 1991-1-7 - smooth faced",
            "Other structure to BS EN 1991-1-7 - rough faced"})
            Cb_HazType.SelectedIndex = 0
        End If

        ' Same pattern: each branch adds its list and then selects entry 0.
        If Cb_HazCat.SelectedItem?.ToString() = "500 Drainage Features" Then
            Cb_HazType.Items.AddRange({
            "Culvert",
            "Ditch lined",
            "Ditch unlined",
            "Lagoon",
            "Oil interceptor open ditch type"})
            Cb_HazType.SelectedIndex = 0
        End If

        If Cb_HazCat.SelectedItem?.ToString() = "600 Earthworks" Then
            Cb_HazType.Items.AddRange({
            "Falling",
                "Nominally at Grade",
                "Rising",
                "Exposed rock face cutting"})
            Cb_HazType.SelectedIndex = 0
        End If

        If Cb_HazCat.SelectedItem?.ToString() = "1100 Kerbs and Edge of Pavement Details" Then
            Cb_HazType.Items.AddRange({
            "No kerb or channel",
                "Channel lined",
                "Channel unlined",
                "Kerb 100mm high or less",
                "Kerb > 100mm up to 250mm",
                "Kerb > 250mm high"})
            Cb_HazType.SelectedIndex = 0
        End If

        If Cb_HazCat.SelectedItem?.ToString() = "1200 Traffic Signs or Signals" Then
            Cb_HazType.Items.AddRange({
            "Sign on post(s)",
                "Sign on small post",
                "Sign on p.s. post(s)",
                "Sign on gantry designed to CD 365",
                "Sign on passively safe gantry designed to CD 365",
                "Sign on gantry",
                "Signal on post(s)",
                "Signal on p.s.post(s)",
                "Signal on gantry designed to CD 365",
                "Signal on passively safe gantry designed to CD 365",
                "Signal on gantry",
                "Sign store",
                "Signal on cantilever mast",
                "Speed camera on cantilever mast"})
            Cb_HazType.SelectedIndex = 0
        End If

        If Cb_HazCat.SelectedItem?.ToString() = "1300 Road Lighting Columns" Then
            Cb_HazType.Items.AddRange({
            "Single catenary lighting column",
                "Row of catenary lighting columns < 40m apart",
                "Single catenary lighting column (passively safe)",
                "Row of catenary lighting columns (passively safe) < 40m apart",
                "Single lighting column",
                "Row of lighting columns < 40m apart",
                "Single lighting column (passively safe)",
                "Row of lighting columns (passively safe)",
                "Single high mast lighting column",
                "Row of high mast lighting columns < 40m apart",
                "Electricity supply cabinet"})
            Cb_HazType.SelectedIndex = 0
        End If

        If Cb_HazCat.SelectedItem?.ToString() = "1500 Motorway Communications (above ground)" Then
            Cb_HazType.Items.AddRange({
            "Comms or CCTV Mast",
                 "Comms or Power Cabinet",
                 "Emergency Telephone",
                 "Gantry designed to CD 365",
                 "Gantry - passively safe designed to CD 365",
                 "Gantry",
                 "MS3/MS4 designed to CD 365",
                 "MS3/MS4 sign",
                 "Posts",
                 "Posts (passively safe)",
                 "Steps (no handrail)",
                 "Steps (wooden handrail)",
                 "Steps (metal handrail)",
                 "Transmission Station"})
            Cb_HazType.SelectedIndex = 0
        End If

        If Cb_HazCat.SelectedItem?.ToString() = "1600 Piles and Retaining Wells" Then
            Cb_HazType.Items.AddRange({
            "Smooth faced wall",
                "Profiled wall (shallow features)",
                "Profiled wall (deep features)",
                "Sheet Piled wall",
                "Concrete Piled wall",
                "Rough faced wall",
                "Gabion wall",
                "Crib wall retaining a c'way",
                "Crib wall toe adj. to c'way"})
            Cb_HazType.SelectedIndex = 0
        End If

        ' Carries the same thirteen entries in the same order as the 400 Parapets list, so a given
        ' type index names the same item under either category.
        If Cb_HazCat.SelectedItem?.ToString() = "1700 1800 Structural Concrete and Steel" Then
            Cb_HazType.Items.AddRange({
            "Parapet over vertical drop less than 2m",
                "Parapet over vertical drop >2m",
                "Pedestrian Guardrail",
                "Bridge Abutment - smooth faced",
                "Bridge Abutment - rough faced",
                "Bridge Pier",
                "Other structure - smooth faced",
                "Other structure - rough faced",
                "Bridge abutment to BS EN 1991-1-7 - smooth faced",
                "Bridge abutment to BS EN 1991-1-7 - rough faced",
                "Bridge Pier to BS EN 1991-1-7",
                "Other structure to BS EN 1991-1-7 - smooth faced",
                "Other structure to BS EN 1991-1-7 - rough faced"})
            Cb_HazType.SelectedIndex = 0
        End If

        If Cb_HazCat.SelectedItem?.ToString() = "2500 Special Structures" Then
            Cb_HazType.Items.AddRange({
            "Corrugated buried structures (exposed ends)",
                "Reinforced soil structures",
                "Reinforced clay brickwork retaining walls",
                "Short dwarf wall",
                "Environmental Barriers (concrete / timber)",
                "Environmental Barriers (earth bunding), gradient >= 1:1.5",
                "Environmental Barriers (earth bunding), gradient < 1:1.5",
                "Police ramp"})
            Cb_HazType.SelectedIndex = 0
        End If

        ' Categories without a numeric prefix are matched the same way, by their full text.
        If Cb_HazCat.SelectedItem?.ToString() = "Telegraph Poles/Pylons" Then
            Cb_HazType.Items.AddRange({
            "Electricity substation",
                     "Gas substation",
                     "Telegraph pole",
                     "Pylon",
                     "Electricity pole",
                     "Post e.g. TrafficMaster",
                     "Post e.g. TrafficMaster (Passively safe)"})
            Cb_HazType.SelectedIndex = 0
        End If

        If Cb_HazCat.SelectedItem?.ToString() = "Trees" Then
            Cb_HazType.Items.AddRange({
            "Tree less than 250 mm girth expected in lifetime",
                    "Tree >= 250 mm girth expected in lifetime"})
            Cb_HazType.SelectedIndex = 0
        End If

        ' The last branch. If neither Trees nor Water matched and no earlier branch did,
        ' Cb_HazType is left cleared.
        If Cb_HazCat.SelectedItem?.ToString() = "Water" Then
            Cb_HazType.Items.AddRange({
                    "Water <= 1m depth",
                    "Water > 1m depth"})
            Cb_HazType.SelectedIndex = 0
        End If

    End Sub


    ' Supporting function to display dropdown Cb_HazType
    Private Sub Cb_HazType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cb_HazType.SelectedIndexChanged

    End Sub
End Class
