' Lets the user pick a skin from the subfolders of the skin loader's root directory, or turn
' skinning off. On load, the folder names are listed in the combo box after a "<No Skin>" entry,
' and the shared SkinLoader's current skin is preselected. OK passes the choice to
' SkinLoader.ChangeSkin; Cancel closes without changing anything.
Option Strict Off
Option Explicit On 
Imports System.IO

Namespace Gui.FormsNative
Public Class SkinChooser
    Inherits System.Windows.Forms.Form

    Private Const NO_SKIN_COMBO_BOX As String = "<No Skin>"

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
	End Sub

	Private Sub SkinChooser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim skinDirectories() As String
		skinDirectories = GetSkinDirectories()
		PopulateGUI(skinDirectories)
	End Sub

	Private Function GetSkinDirectories() As String()
		Dim dirs() As String
		' An empty array means that if GetDirectories throws, for example when the root folder is
		' missing, the copy loop runs zero times and an empty list is returned.
		ReDim dirs(-1)
		Try
			dirs = Directory.GetDirectories(SkinLoader.GetInstance.RootPathStr)
		Catch ex As Exception
			'Do Nothing
		End Try
		ReDim GetSkinDirectories(dirs.GetLength(0) - 1)
		For x As Integer = 0 To dirs.GetLength(0) - 1
			' Only the last folder name is kept, so "c:\skins\Blue" becomes "Blue", the bare name
			' that ChangeSkin expects.
			GetSkinDirectories(x) = Path.GetFileName(dirs(x))
		Next
	End Function

	Private Sub PopulateGUI(ByVal skinDirectories() As String)
		cboSkin.Items.Add(NO_SKIN_COMBO_BOX)
		cboSkin.Items.AddRange(skinDirectories)
		' Index 0 is the no-skin entry, which stays selected when no folder matches CurrentSkin
		' exactly (case-sensitive).
		cboSkin.SelectedIndex = 0

		For x As Integer = 0 To cboSkin.Items.Count - 1
			Dim item As String = CType(cboSkin.Items(x), String)
			If item = SkinLoader.GetInstance.CurrentSkin Then
				cboSkin.SelectedIndex = x
				Exit For
			End If
		Next
	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		' The no-skin entry becomes an empty name, which ChangeSkin saves as the current skin.
		If NO_SKIN_COMBO_BOX = cboSkin.SelectedItem Then
			SkinLoader.GetInstance.ChangeSkin(String.Empty)
		Else
			SkinLoader.GetInstance.ChangeSkin(CStr(cboSkin.SelectedItem))
		End If
		Me.Close()
	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Me.Close()
	End Sub

End Class
End Namespace
