Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports System.Xml.Serialization
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices

''' <summary>
''' Keeps the email and password entered in the form in an XML file per form, restoring them on open
''' and writing them back on OK.
''' </summary>
Public Class UserValues_Dialog
    <DllImport("user32.dll")> _
    Private Shared Function SetCaretBlinkTime(ByVal uMSeconds As UInteger) As Boolean
    End Function
    <DllImport("user32.dll", CharSet:=CharSet.Auto)> _
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer,
    ByVal lParam As String) As Integer
    End Function

    <Serializable>
    Public Class Dialog4ItemsData
        Public Property Tb_eMail_Value As String
        Public Property Tb_Passl_Value As String

    End Class

    ''' <summary>
    ''' One manager serves first-run creation, loading and saving, all typed to the data class.
    ''' </summary>
    Private saveManager As New SaveLoadManager(Of Dialog4ItemsData)()
    Private Sub UserValues_Dialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs _
            ) Handles Me.Load
        SetCaretBlinkTime(UInteger.MaxValue)
        ' Creating a default file first means the load below finds a file even on first use, and
        ' that file's empty values leave both boxes blank.
        EnsureFileExists()
        LoadDialogData()
        ' The same message goes to each box, with only the text differing.
        SendMessage(Tb_eMail.Handle, &H1501, 0, "eMail...")
        SendMessage(Tb_Pass.Handle, &H1501, 0, "password...")

    End Sub
    Private Function GetSaveFilePath() As String
        ' The file name comes from the form's Name, so renaming the form starts a fresh file and
        ' older values are not read.
        Dim fileName As String = Me.Name + ".xml"
        Return Path.Combine(Fold_DialogSaves_Loc, fileName)
    End Function
    Private Sub EnsureFileExists()
        Dim filePath As String = GetSaveFilePath()

        If Not File.Exists(filePath) Then
            Dim defaultData = New Dialog4ItemsData With {
                .Tb_eMail_Value = "",
                .Tb_Passl_Value = ""
            }
            saveManager.SaveData(defaultData, filePath)
        End If
    End Sub

    Private Sub LoadDialogData()
        Dim filePath As String = GetSaveFilePath()

        Try
            ' Only the two exception types below are caught here.
            Dim data As Dialog4ItemsData = saveManager.LoadData(filePath)
            Tb_eMail.Text = data.Tb_eMail_Value
            ' The password is stored encrypted for the current Windows user (DPAPI); an empty one as "".
            Tb_Pass.Text = If(String.IsNullOrEmpty(data.Tb_Passl_Value), "", Encoding.UTF8.GetString(
                ProtectedData.Unprotect(Convert.FromBase64String(data.Tb_Passl_Value), Nothing, DataProtectionScope.CurrentUser)))

        Catch ex As FileNotFoundException
            MessageBox.Show("File not found: " & ex.Message)
        Catch ex As InvalidOperationException
            MessageBox.Show("Error loading dialog data: " & ex.Message)
        End Try
    End Sub
    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles Button_Cancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub Button_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles Button_OK.Click

        ' An empty password box is saved as "" instead of encrypted bytes, matching the
        ' IsNullOrEmpty check in LoadDialogData.
        Dim dialogData = New Dialog4ItemsData With {
            .Tb_eMail_Value = Tb_eMail.Text,
            .Tb_Passl_Value = If(Tb_Pass.Text = "", "", Convert.ToBase64String(
                ProtectedData.Protect(Encoding.UTF8.GetBytes(Tb_Pass.Text), Nothing, DataProtectionScope.CurrentUser)))
        }

        Dim filePath As String = GetSaveFilePath()
        ' Saving happens before the result is set and the form closes, so Cancel leaves the file
        ' untouched.
        saveManager.SaveData(dialogData, filePath)
        DialogResult = DialogResult.OK
        Close()

    End Sub
End Class
