' Stand-in for AxWBOCXLib.AxWbocx, the Windows-only ActiveX control (hosted through AxHost) with
' which SkinLoader skins the program's windows from a .uis skin file. There is no ActiveX under
' Mono, so this is a plain control holding the same state: the skin root folder, the loaded skin
' file and the windows attached to the skin. It draws no skin, so windows keep their ordinary look
' and the display options change nothing. Only the members SkinLoader calls are here.
Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms

Namespace AxWBOCXLib

    Public Class AxWbocx
        Inherits Control
        Implements ISupportInitialize

        Private m_OcxState As AxHost.State
        Private m_RootPath As String = String.Empty
        Private m_UisFile As String = String.Empty
        Private m_Initialised As Boolean = False
        Private ReadOnly m_Windows As New List(Of Integer)

        ''' <summary>
        ''' The control's persisted ActiveX state, as the designer sets it from the form's resources.
        ''' </summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        Public Property OcxState() As AxHost.State
            Get
                Return m_OcxState
            End Get
            Set(ByVal value As AxHost.State)
                m_OcxState = value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>
        ''' Folder that LoadUIS paths are taken relative to.
        ''' </summary>
        Public Sub SetRootPathStr(ByVal rootPath As String)
            m_RootPath = rootPath
        End Sub

        ''' <summary>
        ''' Loads the skin file (path relative to the root folder). Returns False when there is no
        ''' such file, leaving the previous skin loaded.
        ''' </summary>
        Public Function LoadUIS(ByVal path As String) As Boolean
            Dim fullPath As String = System.IO.Path.Combine(m_RootPath, path)
            If Not File.Exists(fullPath) Then Return False
            m_UisFile = fullPath
            Return True
        End Function

        ''' <summary>
        ''' Loads the current skin file again; False when it is gone.
        ''' </summary>
        Public Function ReloadUIS() As Boolean
            Return File.Exists(m_UisFile)
        End Function

        ''' <summary>
        ''' Starts the skin engine; windows can be attached from now on.
        ''' </summary>
        Public Sub InitWB()
            m_Initialised = True
        End Sub

        ''' <summary>
        ''' Stops the skin engine and lets go of every attached window.
        ''' </summary>
        Public Sub UndoWB()
            m_Windows.Clear()
            m_Initialised = False
        End Sub

        Public Sub UxThemeEmulation(ByVal enabled As Boolean)
        End Sub

        Public Sub ForceSystemColours(ByVal enabled As Boolean)
        End Sub

        ''' <summary>
        ''' Attaches a window (by handle) to the skin. Returns False before InitWB.
        ''' </summary>
        Public Function DoWindow(ByVal hWnd As Integer) As Boolean
            If Not m_Initialised Then Return False
            If Not m_Windows.Contains(hWnd) Then m_Windows.Add(hWnd)
            Return True
        End Function

        ''' <summary>
        ''' Detaches a window from the skin. Returns False if it was not attached.
        ''' </summary>
        Public Function DetachWindow(ByVal hWnd As Integer) As Boolean
            Return m_Windows.Remove(hWnd)
        End Function

    End Class

End Namespace
