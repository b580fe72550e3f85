Option Strict Off
Option Explicit On
Namespace Gui.FormsNative
Partial Class SkinLoader
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If

		If m_SkinLoaded Then
			StopSkinning()
		End If

		MyBase.Dispose(disposing)
	End Sub

	Friend WithEvents ComPort1 As Winsoft.ComPort.ComPort

	Friend WithEvents objSkinLoader As AxWBOCXLib.AxWbocx

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(SkinLoader))
		Me.ComPort1 = New Winsoft.ComPort.ComPort
		Me.objSkinLoader = New AxWBOCXLib.AxWbocx
		CType(Me.ComPort1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.objSkinLoader, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'objSkinLoader
		'
		Me.objSkinLoader.Enabled = True
		Me.objSkinLoader.Location = New System.Drawing.Point(48, 24)
		Me.objSkinLoader.Name = "objSkinLoader"
		Me.objSkinLoader.OcxState = CType(resources.GetObject("objSkinLoader.OcxState"), System.Windows.Forms.AxHost.State)
		Me.objSkinLoader.Size = New System.Drawing.Size(100, 50)
		Me.objSkinLoader.TabIndex = 0
		'
		'SkinLoader
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(114, 79)
		Me.Controls.Add(Me.objSkinLoader)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "SkinLoader"
		Me.ShowInTaskbar = False
		Me.Text = "SkinLoader"
		CType(Me.ComPort1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.objSkinLoader, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
End Class
End Namespace
