''' <summary>
''' Edits one preset map's alias in a dialog and checks it against a character set, a length limit
''' and the other entries of the list passed to the constructor. The caller must assign PresetMap
''' before the form loads, because Load begins an edit on it and binds the alias text box to its
''' Alias property. OK commits and saves only a dirty map, then raises ALEPresetMapChanged with the
''' saved map's transceiver ID, and every close of the form calls CancelEdit.
''' </summary>
Public Class FormPresetMap

    Public Sub New(ByRef PresetMapList As ALE.Library.PresetMapList)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Only the uniqueness check in btnOK_Click reads this list, and the form never changes it.
        m_PresetMapList = PresetMapList

    End Sub

    Private m_PresetMap As ALE.Library.PresetMap
    Private m_PresetMapList As ALE.Library.PresetMapList
    Public Event ALEPresetMapChanged(ByVal TransceiverID As Integer)

    Public Property PresetMap() As ALE.Library.PresetMap
        Get
            PresetMap = m_PresetMap
        End Get
        Set(ByVal Value As ALE.Library.PresetMap)
            m_PresetMap = Value
        End Set
    End Property

    Private Sub FormPresetMap_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles MyBase.Load

        Me.Text = "Preset Map"

        ' This begins the edit that btnOK_Click commits with ApplyEdit and that the Cancel and
        ' Closing handlers undo with CancelEdit.
        Call m_PresetMap.BeginEdit()
        Call DataBind()

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        ' ErrorMessage starts as Nothing. VB compares Nothing as equal to String.Empty and appends
        ' to it as an empty string, so each failed check adds one line, and an unchanged value
        ' means the alias passed.
        Dim ErrorMessage As String
        Dim ErrorCharacterSetMessage As String = "Valid characters are '?', '@', '0' - '9', 'A' - 'Z'"
        Dim Caption As String = "Invalid data"
        Dim PresetMapInfo As ALE.Library.PresetMapList.PresetMapInfo
        Dim strAlias As String

        With txtAlias

            strAlias = .Text

            ' Alias cannot be blank
            If (strAlias = String.Empty) Then
                ErrorMessage &= " - Alias cannot be blank" & vbCrLf
            End If

            ' Alias must be < 16 characters
            If (strAlias.Length > 15) Then
                ErrorMessage &= " - Alias cannot be > 15 characters" & vbCrLf
            End If

            ' Be sure all chanracters are within Basic 38 subset
            For Index As Integer = 1 To strAlias.Length
                ' Mid is 1-based and reads one character at a time. The loop stops at the first
                ' bad character so the message appears once, and an empty alias runs no
                ' iterations.
                If Not ALE.Library.DataConstraintsUtility.MemberOfBasic38ASCIISubset(Mid(strAlias, Index, 1)) Then
                    ErrorMessage &= " - Invalid Alias characters. " & ErrorCharacterSetMessage & vbCrLf
                    Exit For
                End If
            Next

            ' Make sure the Alias is unique
            For Each PresetMapInfo In m_PresetMapList
                ' The entry with the map's own ID is skipped so the map does not clash with its
                ' own stored alias. For example, giving ID 3 the alias held by ID 5 is rejected.
                If Not (m_PresetMap.ID.Equals(PresetMapInfo.ID)) Then
                    If m_PresetMap.Alias.Equals(PresetMapInfo.Alias) Then
                        ErrorMessage &= " - Alias is not unique" & vbCrLf
                        Exit For
                    End If
                End If
            Next

        End With

        If (ErrorMessage <> String.Empty) Then
            MessageBox.Show(Me, ErrorMessage, Caption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Try

            If (m_PresetMap.IsDirty) Then

                Cursor.Current = Cursors.WaitCursor

                Call m_PresetMap.ApplyEdit()
                ' Save returns the object to keep using, so the field is replaced before its
                ' TransceiverID is read for the event.
                m_PresetMap = m_PresetMap.Save

                RaiseEvent ALEPresetMapChanged(m_PresetMap.TransceiverID)

                Cursor.Current = Cursors.Default

            End If

        Catch ex As Exception
            Cursor.Current = Cursors.Default
            MsgBox(ex.ToString)
        End Try

        Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Call m_PresetMap.CancelEdit()

    End Sub

    Private Sub DataBind()

        Call Util.BindField(txtAlias, "Text", m_PresetMap, "Alias")

    End Sub

    Private Sub FormPresetMap_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Call m_PresetMap.CancelEdit()
    End Sub

    Private Sub txtAlias_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAlias.KeyPress
        ' The key is uppercased only for this check, so lowercase letters pass. Control keys such
        ' as Backspace always pass, and any other key outside the set is dropped by setting
        ' Handled.
        If Not ALE.Library.DataConstraintsUtility.MemberOfBasic38ASCIISubset(e.KeyChar.ToString.ToUpper) And Not Char.IsControl(e.KeyChar) Then e.Handled = True
    End Sub

End Class
