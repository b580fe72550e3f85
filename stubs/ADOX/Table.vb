' Stand-in for the ADOX (COM) Tables collection and Table: a table appended to the catalog is
' written into the SQLite file at once (see Catalog.Write).
Option Strict On
Option Explicit On

Imports System.Collections.Generic
Imports System.Runtime.InteropServices

Public Class Tables

    Private ReadOnly m_Catalog As Catalog
    Private ReadOnly m_Items As New List(Of Table)

    Friend Sub New(ByVal catalog As Catalog)
        m_Catalog = catalog
    End Sub

    ''' <summary>Appends a Table and creates it in the database.</summary>
    Public Sub Append(ByVal Item As Table)
        m_Catalog.Write(Item)
        Item.ParentCatalog = m_Catalog
        m_Items.Add(Item)
    End Sub

    ''' <summary>The table of this name (any case).</summary>
    Default Public ReadOnly Property Item(ByVal Name As String) As Table
        Get
            For Each t As Table In m_Items
                If String.Equals(t.Name, Name, StringComparison.OrdinalIgnoreCase) Then Return t
            Next
            Throw New COMException("Item cannot be found in the collection corresponding to the requested name or ordinal.")
        End Get
    End Property

End Class

Public Class Table

    Private m_Name As String = String.Empty
    Private ReadOnly m_Columns As Columns
    Private ReadOnly m_Keys As Keys
    Private m_Catalog As Catalog

    Public Sub New()
        m_Columns = New Columns(Me)
        m_Keys = New Keys(Me)
    End Sub

    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property

    Public ReadOnly Property Columns() As Columns
        Get
            Return m_Columns
        End Get
    End Property

    Public ReadOnly Property Keys() As Keys
        Get
            Return m_Keys
        End Get
    End Property

    ''' <summary>The catalog the table was appended to (Nothing before).</summary>
    Friend Property ParentCatalog() As Catalog
        Get
            Return m_Catalog
        End Get
        Set(ByVal value As Catalog)
            m_Catalog = value
        End Set
    End Property

    ''' <summary>Writes the table again after a column or key was appended to it.</summary>
    Friend Sub Changed()
        If m_Catalog IsNot Nothing Then m_Catalog.Write(Me)
    End Sub

End Class
