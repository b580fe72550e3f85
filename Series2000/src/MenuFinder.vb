Option Strict On
Option Explicit On 

Imports System.Windows.Forms
Friend Class MenuFinder
	Private m_menu As MainMenu

	Public Sub New(ByVal NewMenu As MainMenu)
		'*******************************************************************************
		'This class finds the requested Menu Item
		'*******************************************************************************
		m_menu = NewMenu
	End Sub

	Public Function SubMenu(ByRef Title As String) As SubMenuItem
		'*******************************************************************************
		'This function returns the menuitem object whose caption matches the 
		'Title passed in as a parameter.  If no match is found "Nothing" is returned.
		'*******************************************************************************
		For I As Integer = 0 To m_menu.MenuItems.Count - 1
			' Every "&" is removed, so "&File" matches "File". Only top-level items are searched,
			' and the first match wins.
			If m_menu.MenuItems(I).Text.Replace("&", String.Empty).Equals(Title) Then
				' A new wrapper is made on each call, and it refers to the same MenuItem.
				Return New SubMenuItem(m_menu.MenuItems(I))
			End If
		Next
		Return Nothing
	End Function

	Public Class SubMenuItem
		Private m_submenu As New MenuItem

		Public Sub New(ByRef SubMenu As MenuItem)
			Me.m_submenu = SubMenu
		End Sub

		Public Function Item(ByVal Title As String) As MenuItem
			'*******************************************************************************
			'This function returns the menuitem object whose caption matches the 
			'Title passed in as a parameter.  If no match is found "Nothing" is returned.
			'*******************************************************************************
			For I As Integer = 0 To m_submenu.MenuItems.Count - 1
				' Searches only the direct children of this menu, not deeper levels.
				If m_submenu.MenuItems(I).Text.Replace("&", String.Empty).Equals(Title) Then
					Return m_submenu.MenuItems(I)
				End If
			Next
			Return Nothing
		End Function

		''' <summary>
		''' Enables or disables the whole top-level menu, and its items with it.
		''' </summary>
		Public Property Enabled() As Boolean
			Get
				Return Me.m_submenu.Enabled
			End Get
			Set(ByVal Value As Boolean)
				m_submenu.Enabled = Value
			End Set
		End Property

	End Class

End Class
