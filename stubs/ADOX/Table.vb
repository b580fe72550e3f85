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

    ''' <summary>Appends a Table (or a new table of the given name) and creates it in the database.</summary>
    Public Sub Append(ByVal Item As Object)
        Dim table As Table = TryCast(Item, Table)
        If table Is Nothing Then
            table = New Table
            table.Name = CStr(Item)
        End If
        If String.IsNullOrEmpty(table.Name) Then Throw New COMException("The table has no name.")
        For Each t As Table In m_Items
            If String.Equals(t.Name, table.Name, StringComparison.OrdinalIgnoreCase) Then Throw New COMException("Table '" & table.Name & "' already exists.")
        Next
        m_Catalog.Write(table)
        table.ParentCatalog = m_Catalog
        m_Items.Add(table)
    End Sub

    ''' <summary>The table at this position, or of this name (any case).</summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As Table
        Get
            If TypeOf Index Is String Then
                For Each t As Table In m_Items
                    If String.Equals(t.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return t
                Next
            ElseIf Index IsNot Nothing AndAlso IsNumeric(Index) AndAlso CInt(Index) >= 0 AndAlso CInt(Index) < m_Items.Count Then
                Return m_Items(CInt(Index))
            End If
            Throw New COMException("Item cannot be found in the collection corresponding to the requested name or ordinal.")
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return m_Items.Count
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
    Public Property ParentCatalog() As Catalog
        Get
            Return m_Catalog
        End Get
        Friend Set(ByVal value As Catalog)
            m_Catalog = value
        End Set
    End Property

    ''' <summary>Writes the table again after a column or key was appended to it.</summary>
    Friend Sub Changed()
        If m_Catalog IsNot Nothing Then m_Catalog.Write(Me)
    End Sub

End Class
