' Dialog that edits one or several Self ID entries at once, showing a field's value only where
' every selected entry shares it. The constructor keeps the whole list, the entries being edited
' and a shell around a reference entry. On load each entry enters edit mode and is compared with
' the reference, and those comparisons decide which fields are blanked and disabled. OK validates
' the input, rejects edits that would collide with another entry, writes the values and saves
' through the reference's parent and transceiver. Any close other than a successful OK undoes the
' edits.
#Region "Imports Statements"

Imports BLL.SelfId


#End Region

Namespace Gui.FormsNative

Public Class SelfIDBookEdit
    Inherits System.Windows.Forms.Form

#Region "Private Class Member Fields"

    ''' <summary>
    ''' Shell around the reference entry; its fields are blanked where entries differ, and it
    ''' supplies the Parent and Transceiver used for saving.
    ''' </summary>
    Private m_refSelfIDInfo As SelfIDInfoShell
    ''' <summary>
    ''' The three Differ flags are set on load when any edited entry's value differs from the
    ''' reference; a set flag clears and disables that field.
    ''' </summary>
    Private m_SelcallIDs_Differ As Boolean = False
    Private m_Labels_Differ As Boolean = False
    Private m_SelcallTypes_Differ As Boolean = False
    ''' <summary>
    ''' True while the Selcall Type radio buttons hold a value to apply; when false, each entry
    ''' keeps its own type.
    ''' </summary>
    Private m_SelcallTypes_FieldActive As Boolean
    Private m_radSelcallType As New ArrayList
    Private m_SelfIDItems() As SelfIDInfo
    Private m_SelfIDList As SelfIDInfoCollection
    Private m_DataLoading As Boolean = True
    ''' <summary>
    ''' Read by the Closing handler: any value but OkPressed rolls the entries back.
    ''' </summary>
    Private m_WindowCloseState As GuiEnumerations.WindowCloseState = GuiEnumerations.WindowCloseState.NotClosed

#End Region

    Sub New(ByRef SelfIDList As SelfIDInfoCollection, ByRef ReferenceSelfID As SelfIDInfo, ByRef SelfIDItems() As SelfIDInfo)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        m_SelfIDList = SelfIDList
        m_SelfIDItems = SelfIDItems
        m_refSelfIDInfo = New SelfIDInfoShell(ReferenceSelfID)

    End Sub

    Private Sub SelfIDBookEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim nIndex As Integer
        ' Gathers the form's top-level radio buttons so DeactivateSelcallType can uncheck them
        ' all.
        For nIndex = 0 To Me.Controls.Count - 1
            'If this is a radiobutton then put it into the array
            If TypeOf Me.Controls(nIndex) Is System.Windows.Forms.RadioButton Then
                m_radSelcallType.Add(Me.Controls(nIndex))
            End If
        Next

        For Each item As SelfIDInfo In m_SelfIDItems
            ' BeginEdit pairs with the Undo calls in the Closing handler, which roll back changes
            ' unless OK succeeded.
            item.BeginEdit()
            If (Not item.SelcallID.Equals(m_refSelfIDInfo.SelcallID)) Then
                m_SelcallIDs_Differ = True
            End If

            If (Not item.Label.Equals(m_refSelfIDInfo.Label)) Then
                m_Labels_Differ = True
            End If

            If (Not item.SelcallType.Equals(m_refSelfIDInfo.SelcallType)) Then
                m_SelcallTypes_Differ = True
            End If
        Next

        ' DataBindGUI must run before PopulateGUI, which reads the blanked reference values.
        DataBindGUI()

        PopulateGUI()

        m_DataLoading = False

    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal err As System.EventArgs) Handles btnOK.Click

        Dim locSelfID As BLL.SelfId.SelcallEnum, errorMessage As String, locLabel As Object, locSelcallID As String
        Dim msgBoxTitle As String = "Invalid data"
        errorMessage = String.Empty

        If txtSelcallID.Enabled Then
            'First check to see if they have selected a Selcall ID
            Try
                Dim selcallIDValue As Long
                ' Convert.ToInt64 throws on empty or non-numeric text, and that becomes the
                ' Invalid Selcall ID message; the parsed number itself is not kept.
                selcallIDValue = Convert.ToInt64(txtSelcallID.Text.Trim)
                ' Check length
                txtSelcallID.Text = txtSelcallID.Text.Trim
                ' Left-pads with zeros until the length is 4 or at least 6: 12 becomes 0012 and
                ' 12345 becomes 012345, while 4-digit IDs and IDs of 6 or more digits are left
                ' alone.
                While (Not (txtSelcallID.Text.Length = 4 OrElse txtSelcallID.Text.Length >= 6))
                    txtSelcallID.Text = "0" & txtSelcallID.Text
                End While
            Catch ex As Exception
                errorMessage += "Invalid Selcall ID" & vbCrLf
            End Try
        End If


        locLabel = txtLabel.Text
        ' The label is required when its box is enabled or when all entries already share one
        ' label.
        If txtLabel.Enabled = True Or m_Labels_Differ = False Then
            If locLabel Is Nothing OrElse CStr(locLabel).Length = 0 Then
                errorMessage += "Select a Label" & vbCrLf
            End If
        End If

        If m_SelcallTypes_FieldActive Then
            If radSelcallTypeInternational.Checked = True Then
                locSelfID = BLL.SelfId.SelcallEnum.International
            ElseIf radSelcallTypeOEM1.Checked = True Then
                locSelfID = BLL.SelfId.SelcallEnum.Oem1
            Else
                errorMessage += "Select a Selcall Type" & vbCrLf
            End If
        End If

        ' Starts with shells of every list entry not being edited; matching uses identity (Is),
        ' and index equals the array length only when the inner loop found no match.
        Dim commitSelfIDList As New ArrayList

        For Each selfItem As BLL.SelfId.SelfIdInfo In m_SelfIDList
            Dim index As Integer
            For index = 0 To m_SelfIDItems.Length - 1
                If m_SelfIDItems(index) Is selfItem Then
                    Exit For
                End If
            Next

            If index = m_SelfIDItems.Length Then
                commitSelfIDList.Add(New SelfIDInfoShell(selfItem))
            End If
        Next

        locSelcallID = txtSelcallID.Text

        'Be sure this ID does not already exist, if it will not cause a duplicate
        For Each item As BLL.SelfId.SelfIDInfo In m_SelfIDItems
            'only if editing multiple entries
            If txtSelcallID.Enabled = False Then
                locSelcallID = item.SelcallID
            End If

            If m_SelcallTypes_FieldActive = False Then
                locSelfID = CType(item.SelcallType, BLL.SelfId.SelcallEnum)
            End If

            For Each selfItem As SelfIDInfoShell In commitSelfIDList
                If selfItem.SelcallID = locSelcallID AndAlso selfItem.SelcallType = CInt(locSelfID) Then
                    errorMessage += "Operation will result in a duplicate entry" & vbCrLf
                    ' Stops at the first clash for this entry so the message is added once per
                    ' entry; the shell is still added below.
                    GoTo DupCheckDone
                End If
            Next

DupCheckDone:
            Dim shellSelfIDInfoItem As SelfIDInfoShell = New SelfIDInfoShell(item)
            shellSelfIDInfoItem.SelcallID = locSelcallID
            shellSelfIDInfoItem.Label = CType(locLabel, String)
            shellSelfIDInfoItem.SelcallType = CInt(locSelfID)
            commitSelfIDList.Add(shellSelfIDInfoItem)

        Next


        ' Nothing has been written to the entries before this point, so a validation failure
        ' leaves them as they were.
        If errorMessage <> String.Empty Then
            'Display the error message
            System.Windows.Forms.MessageBox.Show(Me, errorMessage, msgBoxTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Try
            For Each item As BLL.SelfId.SelfIdInfo In m_SelfIDItems

                ' Only enabled fields are written, so entries keep their own differing values for
                ' fields the user did not turn on.
                If txtSelcallID.Enabled Then
                    item.SelcallID = txtSelcallID.Text
                End If

                If txtLabel.Enabled Then
                    item.Label = CType(locLabel, String)
                End If

                If m_SelcallTypes_FieldActive = True Then
                    item.SelcallType = CInt(locSelfID)
                End If

            Next

            If m_SelfIDItems.Length > 0 Then
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                ' Saves through the reference's parent, then stamps the transceiver's modified
                ' time and saves its parent as well.
                Me.m_refSelfIDInfo.Parent.Update()
                Me.m_refSelfIDInfo.Transceiver.DateModified = System.DateTime.Now
                Me.m_refSelfIDInfo.Transceiver.Parent.Update()

                System.Windows.Forms.Cursor.Current = Cursors.Default
            End If

        Catch invalidException As BLL.SelfId.InvalidSelfIdException
            ' The entries may already be partly changed; returning without setting OkPressed lets
            ' a later close undo them.
            System.Windows.Forms.Cursor.Current = Cursors.Default
            'Display the error message
            System.Windows.Forms.MessageBox.Show(Me, invalidException.Message, msgBoxTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        Catch exError As Exception
            System.Windows.Forms.Cursor.Current = Cursors.Default
            MsgBox(exError.ToString())
            Exit Sub
        End Try

        ' Closing undoes the edits unless this state is OkPressed, so it is set only after the save succeeds.
        m_WindowCloseState = GuiEnumerations.WindowCloseState.OkPressed
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        m_WindowCloseState = GuiEnumerations.WindowCloseState.CancelPressed
        Me.Close()
    End Sub


    ''' <summary>
    ''' Disabled controls pass clicks to the form, so this finds the control under the pointer and
    ''' enables it, letting the user choose to overwrite a field that differed across entries. The
    ''' Selcall ID box is excluded and stays disabled.
    ''' </summary>
    Private Sub SelfIDBookEdit_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        Dim myPoint As System.Drawing.Point = New System.Drawing.Point(e.X, e.Y)
        Dim ctrlUnderCursor As System.Windows.Forms.Control = GetChildAtPoint(myPoint)

        If Not (ctrlUnderCursor Is Nothing) AndAlso Not (ctrlUnderCursor Is txtSelcallID) AndAlso Not ctrlUnderCursor.Enabled Then
            ctrlUnderCursor.Enabled = True
        End If

    End Sub

    Private Sub ActivateSelcallType()
        m_SelcallTypes_FieldActive = True

    End Sub


    Private Sub DeactivateSelcallType()
        Dim nIndex As Integer
        ' Unchecking a button raises CheckedChanged, which calls ActivateSelcallType; the flag is
        ' cleared after the loop so that call cannot leave it set.
        For nIndex = 0 To m_radSelcallType.Count - 1
            CType(m_radSelcallType(nIndex), System.Windows.Forms.RadioButton).Checked = False
        Next

        m_SelcallTypes_FieldActive = False


    End Sub


    ''' <summary>
    ''' Checking either type button, whether by the user or through PopulateGUI, makes the type one
    ''' to apply on OK.
    ''' </summary>
    Private Sub radSelcallTypeInternational_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSelcallTypeInternational.CheckedChanged
        ActivateSelcallType()
    End Sub

    Private Sub radSelcallTypeOEM1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radSelcallTypeOEM1.CheckedChanged
        ActivateSelcallType()
    End Sub

#Region "Private Methods"

    'Accepts GUI data and updates the business object's properties
    Private Sub DataBindGUI()

        ' Blanking differing fields means the shell no longer shows any one entry's value; a type
        ' of -1 matches neither radio button value (0 or 1).
        If m_SelcallIDs_Differ Then
            m_refSelfIDInfo.SelcallID = ""
        End If

        If m_Labels_Differ Then
            m_refSelfIDInfo.Label = ""
        End If

        If m_SelcallTypes_Differ Then
            m_refSelfIDInfo.SelcallType = -1

        End If
    End Sub


    'Sets the GUI controls to the data contained within the business object
    Private Sub PopulateGUI()
        If m_SelcallIDs_Differ Then
            txtSelcallID.Text = String.Empty
            txtSelcallID.Enabled = False
        Else
            txtSelcallID.Text = m_refSelfIDInfo.SelcallID
            txtSelcallID.Enabled = True
        End If

        If m_Labels_Differ Then
            txtLabel.Enabled = False
            txtLabel.Enabled = False
        Else
            txtLabel.Text = m_refSelfIDInfo.Label
            txtLabel.Enabled = True
        End If

        If m_SelcallTypes_Differ Then
            DeactivateSelcallType()
        Else
            ActivateSelcallType()

            ' 0 maps to International and 1 to OEM1; any other stored type leaves both buttons
            ' unchecked and the type inactive.
            Select Case m_refSelfIDInfo.SelcallType
                Case 0
                    radSelcallTypeInternational.Select()
                Case 1
                    radSelcallTypeOEM1.Select()
                Case Else
                    DeactivateSelcallType()
            End Select
        End If
    End Sub


#End Region

    Private Sub SelfIdBookEdit_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Cancel, the window's close box and a failed save all arrive here with a state other than
        ' OkPressed, so Undo reverts every edited entry to its BeginEdit state.
        If m_WindowCloseState = GuiEnumerations.WindowCloseState.OkPressed Then
            'All ok
        Else
            'Undo changes 
            For Each item As SelfIdInfo In m_SelfIDItems
                item.Undo()
            Next
        End If
    End Sub

End Class
End Namespace
