' Edits one preset message's text in a dialog, checks it against a character set and a
' 90-character limit, and then saves the whole message collection passed to the constructor. The
' caller must assign PresetMessage before Load, which begins an edit and binds the message text
' box to the Message property. m_FormCloseResult records which button closed the form. The Closing
' handler uses it to cancel the edit only when neither button did, and Result exposes it to the
' caller.
Imports ALE.Library

Public Class FormPresetMessage

    Public Sub New(ByVal PresetMessages As ALE.Library.PresetMessages)
        MyBase.New()

        m_PresetMessages = PresetMessages

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Event ALEPresetMessageChanged(ByVal TransceiverID As Integer)

    Private m_PresetMessage As ALE.Library.PresetMessage
    Private m_PresetMessages As ALE.Library.PresetMessages
    ''' <summary>
    ''' Zero means neither OK nor Cancel has run, for example when the form is closed from its title
    ''' bar.
    ''' </summary>
    Private m_FormCloseResult As Microsoft.VisualBasic.MsgBoxResult = 0

#Region " Properties "

    Public Property PresetMessage() As ALE.Library.PresetMessage
        Get
            PresetMessage = m_PresetMessage
        End Get
        Set(ByVal Value As ALE.Library.PresetMessage)
            m_PresetMessage = Value
        End Set
    End Property


#End Region

#Region " Methods "

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Dim ErrorMessage As String
        Dim ErrorCharacterSetMessage As String = "Valid characters are '?', '@', '0' - '9', 'A' - 'Z'"
        Dim Index As Integer
        Dim ArrayPos As Integer
        Dim SB As New System.Text.StringBuilder
        Dim Caption As String = "Invalid data"

        Dim strMessage As String

        ' This builds the tail of the invalid-character error. The character for each code in
        ' 32–47, 58–62 and 91–95 is appended as ", 'c'", giving 26 entries that are listed after
        ' ErrorCharacterSetMessage.
        For ArrayPos = 32 To 47
            SB.Append(String.Format(", '{0}'", Chr(ArrayPos)))
        Next

        For ArrayPos = 58 To 62
            SB.Append(String.Format(", '{0}'", Chr(ArrayPos)))
        Next

        For ArrayPos = 91 To 95
            SB.Append(String.Format(", '{0}'", Chr(ArrayPos)))
        Next

        With txtMessage

            strMessage = .Text
            ' Message cannot be blank
            If (strMessage = String.Empty) Then
                ErrorMessage &= " - Message cannot be blank" & vbCrLf
            End If

            ' Message must be < 91 characters
            If (strMessage.Length > 90) Then
                ErrorMessage &= " - Message cannot be > 90 characters" & vbCrLf
            End If

            ' Be sure all chanracters are within expanded 64 subset
            For Index = 1 To strMessage.Length
                ' The untrimmed text is checked, so leading and trailing spaces count toward the
                ' 90-character limit. The loop stops at the first bad character.
                If Not ALE.Library.DataConstraintsUtility.MemberOfExpanded64ASCIISubset(Mid(strMessage, Index, 1)) Then
                    ErrorMessage &= "Invalid Message characters. " & ErrorCharacterSetMessage & SB.ToString & vbCrLf
                    Exit For
                End If
            Next

        End With

        If (ErrorMessage <> String.Empty) Then
            MessageBox.Show(Me, ErrorMessage, Caption, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' This is set before saving so the Closing handler, which Close below triggers, does not
        ' cancel the edit.
        m_FormCloseResult = MsgBoxResult.Ok

        If m_PresetMessage.IsDirty Then
            ' The trimmed text is written back only for a dirty message. The collection, not the
            ' single message, is saved, and the event carries the collection's transceiver ID.
            m_PresetMessage.Message = txtMessage.Text.Trim
            m_PresetMessages.Save()
            RaiseEvent ALEPresetMessageChanged(m_PresetMessages.TransceiverID)
        End If

        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Call m_PresetMessage.CancelEdit()
        m_FormCloseResult = MsgBoxResult.Cancel
        Me.Close()

    End Sub

    Public ReadOnly Property Result() As Microsoft.VisualBasic.MsgBoxResult
        Get
            Result = m_FormCloseResult
        End Get
    End Property


#End Region

    Private Sub FormPresetMessage_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If m_FormCloseResult = 0 Then
            Call m_PresetMessage.CancelEdit()
        End If
    End Sub

    Private Sub FormPresetMessage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles MyBase.Load

        Call m_PresetMessage.BeginEdit()
        Call DataBind()

    End Sub

#Region " DATA BINDING "

    Private Sub DataBind()
        Call Util.BindField(txtMessage, "Text", m_PresetMessage, "Message")
    End Sub

#End Region

    Private Sub txtMessage_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMessage.KeyPress
        ' This works like the preset map form's alias filter but uses the expanded set. The key is
        ' uppercased for the check, and control keys always pass.
        If Not ALE.Library.DataConstraintsUtility.MemberOfExpanded64ASCIISubset(e.KeyChar.ToString.ToUpper) And Not Char.IsControl(e.KeyChar) Then e.Handled = True
    End Sub

End Class
