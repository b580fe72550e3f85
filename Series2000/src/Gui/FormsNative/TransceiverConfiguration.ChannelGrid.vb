' Keeps the channel grid's Enter key and its add, edit and delete buttons in step with which rows
' are selected. Both handlers check rows 0 to the channel count minus one for selection. Enter
' opens the editor only for a single selection, while each repaint re-evaluates the buttons.
Imports SharedConstants
Imports SystemConfiguration
Imports Series2000.Business
Imports TranProgLogic.Communication.USB
Namespace Gui.FormsNative
Partial Public Class TransceiverConfiguration
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "
#End Region
#Region "Fields"
#End Region

#Region "Channels section"

    Private Sub DatagridChannel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DatagridChannel.KeyPress
        ' With no current row there is nothing to edit, so the key is ignored.
        If DatagridChannel.CurrentRowIndex < 0 Then Return
        If Asc(e.KeyChar) = 13 Then 'Enter
            Dim selectedRows As New ArrayList
            For i As Integer = 0 To m_Transceiver.Channels.Count - 1
                If DatagridChannel.IsSelected(i) Then
                    selectedRows.Add(i)
                End If
            Next
            If selectedRows.Count = 1 Then
                DatagridChannel.Select(DatagridChannel.CurrentRowIndex)
                EditChannel()
            End If
        End If
    End Sub

    Private Sub DatagridChannel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles DatagridChannel.Paint

        'validate button status
        If m_Transceiver.Channels.Count < SharedConstants.Constants.ConstCHANNEL_NUMBER() Then
            ' Adding is allowed only below the channel limit; for a limit of 16, sixteen channels
            ' disable the button.
            btnAddChannel.Enabled = True
        Else
            btnAddChannel.Enabled = False
        End If

        Dim selectedRows As New ArrayList
        For i As Integer = 0 To m_Transceiver.Channels.Count - 1
            If DatagridChannel.IsSelected(i) Then
                selectedRows.Add(i)
            End If
        Next

        'if selected
        If selectedRows.Count = 1 Then
            btnEditChannel.Enabled = True
            ' A single selected row becomes the current row, so a later Enter edits that row.
            DatagridChannel.CurrentRowIndex = CInt(selectedRows(0))
        ElseIf selectedRows.Count > 0 Then
            ' Several selected rows still enable the edit button, although Enter edits only a
            ' single selection.
            btnEditChannel.Enabled = True
        Else
            btnEditChannel.Enabled = False
        End If

        If selectedRows.Count > 0 Then
            ' Deleting needs at least one selected row.
            btnDeleteChannel.Enabled = True
        Else
            btnDeleteChannel.Enabled = False
        End If

    End Sub

#End Region

End Class
End Namespace
