' A single hidden form that hosts an ActiveX skinning control and drives it. GetInstance creates
' the shared instance lazily. The current skin name is cached in memory and persisted through
' GetSetting/SaveSetting. ChangeSkin either loads a skin's .uis file and attaches the control to
' this form's window, or detaches the control and undoes skinning. m_SkinLoaded records whether
' the control has already been initialised, so that later loads only reload. Set RootPathStr
' before calling ChangeSkin, because the file path is built from it.
Option Strict On
Option Explicit On 

Imports System.Windows.Forms
Imports System.Drawing.Drawing2D

Namespace Gui.FormsNative
Public Class SkinLoader
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' This is the only instance, because the constructor is private and GetInstance creates it on
    ''' first use.
    ''' </summary>
    Private Shared m_frmSkinLoader As SkinLoader = Nothing
    ''' <summary>
    ''' Skins are looked up as &lt;root&gt;\&lt;name&gt;\&lt;name&gt;.uis; the RootPathStr setter
    ''' also passes this root to the control.
    ''' </summary>
    Private m_RootSkinDir As String = "c:\"
    Private m_CurrentSkin As String = String.Empty
    ''' <summary>
    ''' This becomes true once InitWB and DoWindow have run, and false again after StopSkinning.
    ''' </summary>
    Private m_SkinLoaded As Boolean = False

    Private Sub New()
        MyBase.New()

        '------------DEPENDENCIES/LIMITATIONS/ETC.--------------------
        'This Class module is a wrapper for starting and stopping the
        'User Interface Studio( UIS or uis.) Skinning Object that will
        'serve as a skin. 

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Function GetCurrentSkin() As String
        Dim skin As String = GetSetting("2000SeriesProgrammingSoftware", "Settings", "CurrentSkin", String.Empty)
        Return skin
    End Function

    Private Sub SetCurrentSkin(ByVal newSkinPath As String)
        SaveSetting("2000SeriesProgrammingSoftware", "Settings", "CurrentSkin", newSkinPath)
    End Sub


    Public Shared Function GetInstance() As SkinLoader
        If m_frmSkinLoader Is Nothing Then
            m_frmSkinLoader = New SkinLoader
        End If
        Return m_frmSkinLoader
    End Function

    Public ReadOnly Property SkinObject() As AxWBOCXLib.AxWbocx
        Get
            Return objSkinLoader
        End Get
    End Property

    Public Property RootPathStr() As String
        Get
            Return m_RootSkinDir
        End Get
        Set(ByVal value As String)
            m_RootSkinDir = value
            SkinObject.SetRootPathStr(m_RootSkinDir)
        End Set
    End Property

    Public Property CurrentSkin() As String
        Get
            ' An empty cache is filled from the settings store; if the store is also empty,
            ' "B2000" is saved and used, so a read never returns empty.
            If m_CurrentSkin = String.Empty Then
                m_CurrentSkin = GetCurrentSkin()
                If m_CurrentSkin.Equals(String.Empty) Then
                    SetCurrentSkin("B2000")
                    m_CurrentSkin = "B2000"
                End If
            End If
            Return m_CurrentSkin
        End Get
        Set(ByVal Value As String)
            SetCurrentSkin(Value)
            m_CurrentSkin = Value
        End Set
    End Property

    Public Sub ChangeSkin(ByVal SkinName As String)
        ' For "Blue", path is "Blue\Blue.uis", the relative form given to LoadUIS; uisFile
        ' prefixes the root only for the existence check.
        Dim path As String = String.Format("{0}\{1}.uis", SkinName, SkinName)
        Dim uisFile As String = String.Format("{0}\{1}", m_RootSkinDir, path)

        If Not System.IO.File.Exists(uisFile) Then
            ' The name is saved even when its file is missing.
            CurrentSkin = SkinName
            StopSkinning()
        Else
            CurrentSkin = SkinName
            GetInstance.SkinObject.LoadUIS(path)
            LoadSkin()
        End If
    End Sub

    Public Sub StopSkinning()
        GetInstance.SkinObject.DetachWindow(Me.Handle.ToInt32)
        GetInstance.SkinObject.UndoWB()
        m_SkinLoaded = False
    End Sub

    Private Sub LoadSkin()
        ' If the control is already set up, only the skin is reloaded. Otherwise the control is
        ' initialised, theme emulation and system colours are enabled, and it is attached to this
        ' form's handle.
        If m_SkinLoaded Then
            GetInstance.SkinObject.ReloadUIS()
        Else
            GetInstance.SkinObject.InitWB()
            GetInstance.SkinObject.UxThemeEmulation(True)
            GetInstance.SkinObject.ForceSystemColours(True)
            GetInstance.SkinObject.DoWindow(Me.Handle.ToInt32)
            m_SkinLoaded = True
        End If

    End Sub

End Class
End Namespace
