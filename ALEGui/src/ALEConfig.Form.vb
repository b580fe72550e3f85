Option Strict Off
Option Explicit On
Imports System.Environment
Imports Constants
Imports CSLA
Imports ALE.Library
Imports ALE.Library.XmlUpgrade
Imports System.Windows.Forms
Imports CustomDataGrid
Imports System.Data.OleDb

Partial Public Class ALEConfig
	Inherits System.Windows.Forms.Form
End Class
