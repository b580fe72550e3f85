' Stand-in for the ADOX (COM) Columns collection, Column and its provider Properties: a column
' appended to a table of the catalog is written into the SQLite file at once (see Catalog.Write).
Option Strict On
Option Explicit On

Imports System.Collections.Generic

Public Class Columns

    ' The table the columns belong to (Nothing for the columns of a key).
    Private ReadOnly m_Table As Table
    Private ReadOnly m_Items As New List(Of Column)

    Friend Sub New(ByVal table As Table)
        m_Table = table
    End Sub

    ''' <summary>Appends a Column, or a new column of the given name and type.</summary>
    Public Sub Append(ByVal Item As Object, Optional ByVal Type As DataTypeEnum = DataTypeEnum.adVarWChar)
        Dim column As Column = TryCast(Item, Column)
        If column Is Nothing Then
            column = New Column
            column.Name = CStr(Item)
            column.Type = Type
        End If
        m_Items.Add(column)
        If m_Table IsNot Nothing Then m_Table.Changed()
    End Sub

    ''' <summary>The column at this position, or of this name (any case).</summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As Column
        Get
            If TypeOf Index Is String Then Return m_Items.Find(Function(c) String.Equals(c.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
            Return m_Items(CInt(Index))
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return m_Items.Count
        End Get
    End Property

End Class

Public Class Column

    Private m_Name As String = String.Empty
    Private m_Type As DataTypeEnum = DataTypeEnum.adVarWChar
    Private m_Attributes As ColumnAttributesEnum
    Private m_RelatedColumn As String = String.Empty
    Private m_Catalog As Catalog
    Private ReadOnly m_Properties As New Properties

    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property

    Public Property Type() As DataTypeEnum
        Get
            Return m_Type
        End Get
        Set(ByVal value As DataTypeEnum)
            m_Type = value
        End Set
    End Property

    Public Property Attributes() As ColumnAttributesEnum
        Get
            Return m_Attributes
        End Get
        Set(ByVal value As ColumnAttributesEnum)
            m_Attributes = value
        End Set
    End Property

    ''' <summary>In a foreign key: the column of the related table this one points at.</summary>
    Public Property RelatedColumn() As String
        Get
            Return m_RelatedColumn
        End Get
        Set(ByVal value As String)
            m_RelatedColumn = value
        End Set
    End Property

    Public Property ParentCatalog() As Catalog
        Get
            Return m_Catalog
        End Get
        Set(ByVal value As Catalog)
            m_Catalog = value
        End Set
    End Property

    ''' <summary>Provider properties, e.g. Properties("AutoIncrement").Value = True.</summary>
    Public ReadOnly Property Properties() As Properties
        Get
            Return m_Properties
        End Get
    End Property

    Friend ReadOnly Property AutoIncrement() As Boolean
        Get
            Dim p As [Property] = m_Properties.Find("AutoIncrement")
            Return p IsNot Nothing AndAlso p.Value IsNot Nothing AndAlso CBool(p.Value)
        End Get
    End Property

End Class

Public Class Properties

    Private ReadOnly m_Items As New List(Of [Property])

    ''' <summary>The property of this name; it is made (with no value) on first use.</summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As [Property]
        Get
            Dim name As String = CStr(Index)
            Dim p As [Property] = Find(name)
            If p Is Nothing Then
                p = New [Property](name)
                m_Items.Add(p)
            End If
            Return p
        End Get
    End Property

    Friend Function Find(ByVal name As String) As [Property]
        For Each p As [Property] In m_Items
            If String.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase) Then Return p
        Next
        Return Nothing
    End Function

End Class

Public Class [Property]

    Private ReadOnly m_Name As String
    Private m_Value As Object

    Friend Sub New(ByVal name As String)
        m_Name = name
    End Sub

    Public ReadOnly Property Name() As String
        Get
            Return m_Name
        End Get
    End Property

    Public Property Value() As Object
        Get
            Return m_Value
        End Get
        Set(ByVal value As Object)
            m_Value = value
        End Set
    End Property

End Class
