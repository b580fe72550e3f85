' Stand-in for the ADOX (COM) Keys collection and Key: a primary key or relationship appended to a
' table of the catalog is written into the SQLite file at once (the table is made anew with the
' PRIMARY KEY / FOREIGN KEY clause, see Catalog.Write).
Option Strict On
Option Explicit On

Imports System.Collections.Generic

Public Class Keys

    Private ReadOnly m_Table As Table
    Private ReadOnly m_Items As New List(Of Key)

    Friend Sub New(ByVal table As Table)
        m_Table = table
    End Sub

    ''' <summary>Appends a Key as it is (its own Type stands) and writes the table again.</summary>
    Public Sub Append(ByVal Item As Key, Optional ByVal Type As KeyTypeEnum = KeyTypeEnum.adKeyPrimary)
        m_Items.Add(Item)
        m_Table.Changed()
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Integer) As Key
        Get
            Return m_Items(Index)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return m_Items.Count
        End Get
    End Property

End Class

Public Class Key

    Private m_Name As String = String.Empty
    Private m_Type As KeyTypeEnum = KeyTypeEnum.adKeyPrimary
    Private m_RelatedTable As String = String.Empty
    Private m_DeleteRule As RuleEnum = RuleEnum.adRINone
    Private m_UpdateRule As RuleEnum = RuleEnum.adRINone
    Private ReadOnly m_Columns As Columns

    Public Sub New()
        m_Columns = New Columns(Nothing)
    End Sub

    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property

    Public Property Type() As KeyTypeEnum
        Get
            Return m_Type
        End Get
        Set(ByVal value As KeyTypeEnum)
            m_Type = value
        End Set
    End Property

    ''' <summary>For a foreign key: the table whose primary key it points at.</summary>
    Public Property RelatedTable() As String
        Get
            Return m_RelatedTable
        End Get
        Set(ByVal value As String)
            m_RelatedTable = value
        End Set
    End Property

    Public Property DeleteRule() As RuleEnum
        Get
            Return m_DeleteRule
        End Get
        Set(ByVal value As RuleEnum)
            m_DeleteRule = value
        End Set
    End Property

    Public Property UpdateRule() As RuleEnum
        Get
            Return m_UpdateRule
        End Get
        Set(ByVal value As RuleEnum)
            m_UpdateRule = value
        End Set
    End Property

    Public ReadOnly Property Columns() As Columns
        Get
            Return m_Columns
        End Get
    End Property

End Class
