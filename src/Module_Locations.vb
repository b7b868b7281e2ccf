''' <summary>
''' Per-user folders: dialogs save their settings in DialogSaves, and MasterMap looks for
''' "Master map.dwg" in the main folder.
''' </summary>
Public Module Module_Locations

    Public ReadOnly Fold_Main_Loc As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "MelleRia")

    Public ReadOnly Fold_DialogSaves_Loc As String = IO.Path.Combine(Fold_Main_Loc, "DialogSaves")

End Module
