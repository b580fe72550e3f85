Option Strict On
Option Explicit On 

Imports System.Windows.Forms

Public Class ToolBarButtonFinder
	Private m_ToolBar As ToolBar

	Public Sub New(ByVal NewToolBar As ToolBar)
		'*******************************************************************************
		'This class finds the requested toolbutton
		'*******************************************************************************
		m_ToolBar = NewToolBar
	End Sub
	''' <summary>
	''' Compares Text exactly and case-sensitively, and the first match wins. Unlike MenuFinder,
	''' ampersands are not stripped.
	''' </summary>
	Public Function Button(ByRef Title As String) As ToolBarButton
		'*******************************************************************************
		'This function returns the toolbarbutton object whose caption matches the 
		'Title passed in as a parameter.  If no match is found "Nothing" is returned.
		'*******************************************************************************

		For Each Butt As ToolBarButton In m_ToolBar.Buttons
			If Butt.Text.Equals(Title) Then
				Return Butt
			End If
		Next
		Return Nothing

	End Function
End Class
