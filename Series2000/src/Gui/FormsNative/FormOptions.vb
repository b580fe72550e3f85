' Lets the user pick which serial port to use for transceiver communications and optionally change
' the communications password, then saves both to the shared settings. On load, ports 1 to 20 are
' probed by briefly opening each one, and each port that opens is listed as "COMM n". On OK, the
' chosen list text is parsed back into a port number and a device type and stored on the
' `ComDevice` singleton. Then, if any password field was filled in, the new password is checked
' before it is stored. Both steps read and write the `ComDevice` and `ApplicationSettings`
' singletons, so the changes apply application-wide.
Imports System.ComponentModel
Imports Series2000.Gui
Imports Series2000.DBApp

Namespace Gui.FormsNative
    Public Class FormOptions

        ''' <summary>
        ''' Used both to build each port's list text and to detect serial entries when parsing it
        ''' back, so the two must stay in step.
        ''' </summary>
        Public Const PREFIX_COMM_STRING As String = "COMM"

        Public Sub New()
            MyBase.New()

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call

        End Sub

        Private Sub Options_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            PopulateAvailableCommPorts()

            ' The old-password box is only enabled when a password already exists, because OK only
            ' checks the old password in that case.
            If ApplicationSettings.GetInstance.IsTransceiverCommunicationsPasswordSet = True Then
                txtCommsPasswordOld.Enabled = True
            Else
                txtCommsPasswordOld.Enabled = False
            End If
        End Sub

        Private Sub PopulateAvailableCommPorts()
            Dim selectedComPort As Comms.ComDevice
            ' Starts at -1 so that, after each add, it holds the index of the item just added; the
            ' first available port gets index 0.
            Dim itemAddedCommPortIndex As Integer = -1

            selectedComPort = Comms.ComDevice.GetInstance

            Try
                ' Each pass opens and closes a real port. Any exception aborts the scan and is
                ' swallowed, which leaves whatever items were already added.
                For CommPortIndex As Integer = 1 To 20
                    If IsPortAvailable(CommPortIndex) = True Then
                        cboTransportMedium.Items.Add(String.Format("{0} {1}", Me.PREFIX_COMM_STRING, CommPortIndex))
                        itemAddedCommPortIndex += 1

                        ' The current port is preselected only when the active device is Serial
                        ' and its port was found available.
                        If selectedComPort.DeviceType = Comms.ComDeviceType.Serial Then
                            If selectedComPort.ComPort = CommPortIndex Then
                                ' For example, if ports 3 and 5 open and the active serial port is
                                ' 5, the list is "COMM 3", "COMM 5" and index 1 is selected.
                                cboTransportMedium.SelectedIndex = itemAddedCommPortIndex
                            End If
                        End If
                    End If
                Next
            Catch ex As Exception

            End Try
        End Sub

        Private Function IsPortAvailable(ByVal ComPort As Integer) As Boolean
            Try
                Dim myRs232 As New Comms.Rs232
                ' A port counts as available only if it opens at 115200 baud, 8 data bits, no
                ' parity and 1 stop bit with a 4096 buffer. Any failure, such as the port being in
                ' use or absent, returns False.
                myRs232.Open(ComPort, 115200, _
                    8, Comms.Rs232.DataParity.parNone, Comms.Rs232.DataStopBit.stopBit_1, 4096)
                myRs232.Close()
                Return True
            Catch
                Return False
            End Try
        End Function

        Private Function GetSelectedCommPort(ByVal strCommPort As String) As Integer
            '	Example string: "COMM 4"

            Dim thisPortNumberString As String
            Dim intSpaceLocation As Integer = strCommPort.IndexOf(" ")

            If intSpaceLocation < 0 Then Return -1
            ' The substring keeps the leading space, for example " 4" from "COMM 4".
            ' `Integer.Parse` accepts leading white space, so this yields 4.
            thisPortNumberString = strCommPort.Substring(intSpaceLocation)
            Return Integer.Parse(thisPortNumberString)
        End Function

        ''' <summary>
        ''' Any item containing the COMM prefix maps to Serial, and everything else maps to Unknown.
        ''' </summary>
        Private Function GetSelectedDevice(ByVal strDevice As String) As Comms.ComDeviceType
            If strDevice.IndexOf(Me.PREFIX_COMM_STRING) >= 0 Then
                Return Comms.ComDeviceType.Serial
            Else
                Return Comms.ComDeviceType.Unknown
            End If
        End Function

        Private Sub OkPressed()

            Try
                ' If nothing is selected, parsing throws and the catch skips the whole device
                ' update, including the settings save. The password step and closing still run.
                Comms.ComDevice.GetInstance.ComPort = GetSelectedCommPort(cboTransportMedium.SelectedItem)
                Comms.ComDevice.GetInstance.DeviceType = GetSelectedDevice(cboTransportMedium.SelectedItem)
                ApplicationSettings.GetInstance.SetActiveCommunicationsDevice(Comms.ComDevice.GetInstance)
            Catch ex As Exception

            End Try

            ' Has the password been changed?
            If txtCommsPasswordOld.Text.Length = 0 And txtCommsPasswordNew.Text.Length = 0 And txtCommsPasswordNewConfirm.Text.Length = 0 Then
            Else
                Try
                    ' Make sure the new password texts match.
                    If txtCommsPasswordNew.Text.Trim() <> txtCommsPasswordNewConfirm.Text.Trim() Then
                        MessageBox.Show("Your new password must be the same in both new password fields. Please correct and try again.", _
                            "New Password Text Fields Do Not Match", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                        txtCommsPasswordNew.SelectAll()
                        txtCommsPasswordNew.Focus()
                        ' Leaving before `Close` keeps the form open so the user can correct the
                        ' field.
                        Exit Sub
                    End If

                    ' If there is a password that has already been set, make sure the old password field matches correctly the old password.
                    If (ApplicationSettings.GetInstance.IsTransceiverCommunicationsPasswordSet()) AndAlso _
                            ApplicationSettings.GetInstance.CommunicationsPassword <> ApplicationSettings.GetInstance.GetEncryptedValue(txtCommsPasswordOld.Text.Trim()) Then
                        MessageBox.Show("Your old password does not match the stored password. Please correct and try again.", _
                            "Old Password Text Field Does Not Match", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                        txtCommsPasswordOld.SelectAll()
                        txtCommsPasswordOld.Focus()
                        Exit Sub
                    End If

                    ' Looks fine to set the new password.
                    ApplicationSettings.GetInstance.CommunicationsPassword = txtCommsPasswordNew.Text.Trim()
                Catch ex As Exception

                End Try
            End If

            ' Reached after a successful save, a skipped password step or a swallowed exception,
            ' so the form closes in all of those cases.
            MyBase.Close()

        End Sub

        Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
            OkPressed()
        End Sub

        Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
            MyBase.Close()
        End Sub
    End Class

End Namespace
