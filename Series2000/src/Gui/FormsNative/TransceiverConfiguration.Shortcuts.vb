' Adds two pieces to the transceiver configuration form. The first is a helper type that ties a
' button to a key combination and shows that combination in the button's tooltip. The second is a
' pair of context menu handlers for group boxes: the first menu item ticks, and the second clears,
' every CheckBox placed directly in the GroupBox on which the menu was opened. Both handlers walk
' from the clicked MenuItem to its ContextMenu and then to SourceControl, and they do nothing at
' any step where the type does not match.
Namespace Gui.FormsNative

    Partial Public Class TransceiverConfiguration
        Inherits System.Windows.Forms.Form

#Region "Class ButtonShortcut"

        ''' <summary>
        ''' Holds one button, its owner, a key and two modifier flags; the public fields are set
        ''' once by the constructor.
        ''' </summary>
        Public Class ButtonShortcut
            Public ButtonObject As Button
            Public ButtonOwner As Object
            Public KeyCode As System.Windows.Forms.Keys
            Public ControlKeyModifierRequired As Boolean
            Public ShiftKeyModifierRequired As Boolean
            ''' <summary>
            ''' Each shortcut creates its own ToolTip instance for its button.
            ''' </summary>
            Private Tip As New ToolTip

            Public Sub New(ByVal ButtonObject As Button, ByRef ButtonOwner As Object, ByVal KeyCode As System.Windows.Forms.Keys, _
            ByVal ControlKeyModifierRequired As Boolean, ByVal ShiftKeyModifierRequired As Boolean, ByVal Tip As String)

                Dim KeyString As String
                KeyString = ""

                Me.ButtonObject = ButtonObject
                Me.ButtonOwner = ButtonOwner
                Me.KeyCode = KeyCode

                Me.ControlKeyModifierRequired = ControlKeyModifierRequired
                Me.ShiftKeyModifierRequired = ShiftKeyModifierRequired
                ' Modifier prefixes are built in a fixed order, CTRL before SHIFT, whatever order
                ' the flags were given in.
                If Me.ControlKeyModifierRequired = True Then
                    KeyString &= "CTRL + "
                End If
                If Me.ShiftKeyModifierRequired = True Then
                    KeyString &= "SHIFT + "
                End If

                ' For example, Tip "Save" with Control True, Shift False and Keys.S gives "Save
                ' (CTRL + S)"; with both flags and Keys.F5 it gives "Save (CTRL + SHIFT + F5)".
                Me.Tip.SetToolTip(Me.ButtonObject, String.Format("{0} ({1})", Tip, KeyString & Me.KeyCode.ToString()))
            End Sub
        End Class

#End Region


#Region "Gui Events"

        ''' <summary>
        ''' Ticks every CheckBox in the group box the context menu was opened on.
        ''' </summary>
        Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
            ' Query the sender for the MenuItem and for the ContextMenu.
            If TypeOf sender Is MenuItem Then
                Dim clickedItem As MenuItem = CType(sender, MenuItem)
                If TypeOf clickedItem.Parent Is ContextMenu Then
                    Dim popupMenu As ContextMenu = CType(clickedItem.Parent, ContextMenu)

                    If TypeOf popupMenu.SourceControl Is GroupBox Then
                        Dim clickedGroup As GroupBox = CType(popupMenu.SourceControl, GroupBox)
                        ' Only direct children are visited, so a CheckBox nested inside a panel
                        ' within the group keeps its state.
                        For Each i As Control In clickedGroup.Controls
                            If TypeOf i Is CheckBox Then
                                Dim cb As CheckBox = CType(i, CheckBox)
                                cb.Checked = True
                            End If
                        Next
                    End If


                End If
            End If
        End Sub

        ''' <summary>
        ''' Mirrors MenuItem1_Click but sets Checked to False, clearing the same direct-child check
        ''' boxes.
        ''' </summary>
        Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
            ' Query the sender for the MenuItem and for the ContextMenu.
            If TypeOf sender Is MenuItem Then
                Dim clickedItem As MenuItem = CType(sender, MenuItem)
                If TypeOf clickedItem.Parent Is ContextMenu Then
                    Dim popupMenu As ContextMenu = CType(clickedItem.Parent, ContextMenu)

                    If TypeOf popupMenu.SourceControl Is GroupBox Then
                        Dim clickedGroup As GroupBox = CType(popupMenu.SourceControl, GroupBox)
                        For Each i As Control In clickedGroup.Controls
                            If TypeOf i Is CheckBox Then
                                Dim cb As CheckBox = CType(i, CheckBox)
                                cb.Checked = False
                            End If
                        Next
                    End If


                End If
            End If
        End Sub

#End Region

    End Class

End Namespace
