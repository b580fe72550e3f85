' Stand-in for System.Data.OleDb.OleDbParameter and OleDbParameterCollection of the Jet engine,
' whose work is handed to SQLite (Mono.Data.Sqlite). As in Jet, parameters are bound by position,
' never by name, and each value is turned into what Jet would store: Yes/No as -1/0, dates as
' text SQLite orders and reads back, GUIDs as text.
Option Strict On
Option Explicit On

Imports System.Collections.Generic
Imports System.Data.Common
Imports System.Globalization

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbParameter
        Inherits DbParameter

        Private m_Name As String = String.Empty
        Private m_OleDbType As OleDbType = OleDbType.VarWChar
        Private m_TypeSet As Boolean
        Private m_Size As Integer
        Private m_SourceColumn As String = String.Empty
        Private m_SourceVersion As DataRowVersion = DataRowVersion.Current
        Private m_SourceColumnNullMapping As Boolean
        Private m_Direction As ParameterDirection = ParameterDirection.Input
        Private m_IsNullable As Boolean
        Private m_Value As Object

        Public Sub New()
        End Sub

        Public Sub New(ByVal name As String, ByVal value As Object)
            m_Name = name
            m_Value = value
        End Sub

        Public Sub New(ByVal name As String, ByVal dataType As OleDbType)
            m_Name = name
            Me.OleDbType = dataType
        End Sub

        Public Sub New(ByVal name As String, ByVal dataType As OleDbType, ByVal size As Integer, ByVal srcColumn As String)
            Me.New(name, dataType)
            m_Size = size
            m_SourceColumn = srcColumn
        End Sub

#Region "Properties"
        Public Overrides Property ParameterName() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        ''' <summary>The type set on the parameter or, when none was set, the one its value implies.</summary>
        Public Property OleDbType() As OleDbType
            Get
                If m_TypeSet Then Return m_OleDbType
                Return InferType(m_Value)
            End Get
            Set(ByVal value As OleDbType)
                m_OleDbType = value
                m_TypeSet = True
            End Set
        End Property

        Public Overrides Property DbType() As DbType
            Get
                ' Any OleDbType outside these five reads back here as DbType.String, so BigInt or
                ' Variant report String. OleDb gives each type its own DbType, such as Int64 or
                ' Object.
                Select Case OleDbType
                    Case OleDbType.Boolean : Return DbType.Boolean
                    Case OleDbType.Integer : Return DbType.Int32
                    Case OleDbType.Double : Return DbType.Double
                    Case OleDbType.Date : Return DbType.DateTime
                    Case OleDbType.Guid : Return DbType.Guid
                    Case Else : Return DbType.String
                End Select
            End Get
            Set(ByVal value As DbType)
                ' Every other DbType sets VarWChar here, Int64, Int16, Decimal and Binary among
                ' them. OleDb maps these to BigInt, SmallInt, Decimal and VarBinary.
                Select Case value
                    Case DbType.Boolean : OleDbType = OleDbType.Boolean
                    Case DbType.Int32 : OleDbType = OleDbType.Integer
                    Case DbType.Double : OleDbType = OleDbType.Double
                    Case DbType.DateTime : OleDbType = OleDbType.Date
                    Case DbType.Guid : OleDbType = OleDbType.Guid
                    Case Else : OleDbType = OleDbType.VarWChar
                End Select
            End Set
        End Property

        Public Overrides Sub ResetDbType()
            m_TypeSet = False
            m_OleDbType = OleDbType.VarWChar
        End Sub

        Public Overrides Property Direction() As ParameterDirection
            Get
                Return m_Direction
            End Get
            Set(ByVal value As ParameterDirection)
                m_Direction = value
            End Set
        End Property

        Public Overrides Property IsNullable() As Boolean
            Get
                Return m_IsNullable
            End Get
            Set(ByVal value As Boolean)
                m_IsNullable = value
            End Set
        End Property

        Public Overrides Property Size() As Integer
            Get
                Return m_Size
            End Get
            Set(ByVal value As Integer)
                m_Size = value
            End Set
        End Property

        Public Overrides Property SourceColumn() As String
            Get
                Return m_SourceColumn
            End Get
            Set(ByVal value As String)
                m_SourceColumn = value
            End Set
        End Property

        Public Overrides Property SourceColumnNullMapping() As Boolean
            Get
                Return m_SourceColumnNullMapping
            End Get
            Set(ByVal value As Boolean)
                m_SourceColumnNullMapping = value
            End Set
        End Property

        Public Overrides Property SourceVersion() As DataRowVersion
            Get
                Return m_SourceVersion
            End Get
            Set(ByVal value As DataRowVersion)
                m_SourceVersion = value
            End Set
        End Property

        Public Overrides Property Value() As Object
            Get
                Return m_Value
            End Get
            Set(ByVal value As Object)
                m_Value = value
            End Set
        End Property
#End Region

        Public Overrides Function ToString() As String
            Return m_Name
        End Function

        Private Shared Function InferType(ByVal value As Object) As OleDbType
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return OleDbType.VarWChar
            If TypeOf value Is [Enum] Then value = Convert.ChangeType(value, [Enum].GetUnderlyingType(value.GetType()), CultureInfo.InvariantCulture)
            Select Case Type.GetTypeCode(value.GetType())
                Case TypeCode.Boolean : Return OleDbType.Boolean
                ' Here every integer type infers Integer, and Single and Decimal infer Double,
                ' while a Byte array falls through to Variant. OleDb infers BigInt, SmallInt,
                ' Single, Decimal and VarBinary for these.
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32, TypeCode.Int64, TypeCode.UInt64 : Return OleDbType.Integer
                Case TypeCode.Single, TypeCode.Double, TypeCode.Decimal : Return OleDbType.Double
                Case TypeCode.DateTime : Return OleDbType.Date
                Case TypeCode.Char, TypeCode.String : Return OleDbType.VarWChar
            End Select
            If TypeOf value Is Guid Then Return OleDbType.Guid
            Return OleDbType.Variant
        End Function

        ''' <summary>
        ''' The value as SQLite is to store it, converted to the parameter's type the way Jet
        ''' converts: True is -1, a GUID is its text, a date stays a date (written by Mono.Data.Sqlite
        ''' in the text form it reads back).
        ''' </summary>
        Friend Function StoredValue() As Object
            Dim v As Object = m_Value
            If v Is Nothing Then Throw New OleDbException("Parameter " & m_Name & " has no default value.")
            If TypeOf v Is DBNull Then Return DBNull.Value
            If TypeOf v Is [Enum] Then v = Convert.ChangeType(v, [Enum].GetUnderlyingType(v.GetType()), CultureInfo.InvariantCulture)
            Try
                Select Case OleDbType
                    Case OleDbType.Boolean
                        Return If(CBool(v), -1L, 0L)
                    Case OleDbType.Integer
                        Return CLng(v)
                    Case OleDbType.Double
                        Return CDbl(v)
                    Case OleDbType.Date
                        Return CDate(v)
                    Case OleDbType.Guid, OleDbType.WChar, OleDbType.VarWChar
                        If TypeOf v Is Guid Then Return DirectCast(v, Guid).ToString("D")
                        If OleDbType = OleDbType.Guid Then Return New Guid(CStr(v)).ToString("D")
                        Return CStr(v)
                End Select
            Catch ex As InvalidCastException
                Throw New OleDbException("Data type mismatch in criteria expression.", ex)
            Catch ex As FormatException
                Throw New OleDbException("Data type mismatch in criteria expression.", ex)
            End Try
            Return v
        End Function

    End Class

    Public NotInheritable Class OleDbParameterCollection
        Inherits DbParameterCollection

        Private ReadOnly m_Items As New List(Of OleDbParameter)

        Friend Sub New()
        End Sub

        Default Public Shadows ReadOnly Property Item(ByVal index As Integer) As OleDbParameter
            Get
                Return m_Items(index)
            End Get
        End Property

        Public Overloads Function Add(ByVal value As OleDbParameter) As OleDbParameter
            ' Here and in Add(Object), a Nothing or a parameter already held by a collection is
            ' appended as it is. OleDb's collection throws ArgumentNullException or
            ' ArgumentException instead.
            m_Items.Add(value)
            Return value
        End Function

        Public Overloads Function Add(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, value))
        End Function

        Public Overloads Function Add(ByVal parameterName As String, ByVal oleDbType As OleDbType) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, oleDbType))
        End Function

        Public Overloads Function Add(ByVal parameterName As String, ByVal oleDbType As OleDbType, ByVal size As Integer, ByVal sourceColumn As String) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, oleDbType, size, sourceColumn))
        End Function

        Public Function AddWithValue(ByVal parameterName As String, ByVal value As Object) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, value))
        End Function

        Public Overloads Overrides Function Add(ByVal value As Object) As Integer
            m_Items.Add(DirectCast(value, OleDbParameter))
            Return m_Items.Count - 1
        End Function

        Public Overrides Sub AddRange(ByVal values As Array)
            For Each v As Object In values
                Add(v)
            Next
        End Sub

        Public Overrides Sub Clear()
            m_Items.Clear()
        End Sub

        Public Overloads Overrides Function Contains(ByVal value As Object) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overloads Overrides Function Contains(ByVal value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(ByVal array As Array, ByVal index As Integer)
            DirectCast(m_Items, ICollection).CopyTo(array, index)
        End Sub

        Public Overrides ReadOnly Property Count() As Integer
            Get
                Return m_Items.Count
            End Get
        End Property

        Public Overrides Function GetEnumerator() As IEnumerator
            Return m_Items.GetEnumerator()
        End Function

        Protected Overloads Overrides Function GetParameter(ByVal index As Integer) As DbParameter
            Return m_Items(index)
        End Function

        Protected Overloads Overrides Function GetParameter(ByVal parameterName As String) As DbParameter
            ' A name not in the collection gives IndexOf -1, so the List indexer throws
            ' ArgumentOutOfRangeException here and in the other lookups by name. OleDb throws
            ' IndexOutOfRangeException.
            Return m_Items(IndexOf(parameterName))
        End Function

        Public Overloads Overrides Function IndexOf(ByVal value As Object) As Integer
            For i As Integer = 0 To m_Items.Count - 1
                If m_Items(i) Is value Then Return i
            Next
            Return -1
        End Function

        Public Overloads Overrides Function IndexOf(ByVal parameterName As String) As Integer
            For i As Integer = 0 To m_Items.Count - 1
                If String.Equals(m_Items(i).ParameterName, parameterName, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return -1
        End Function

        Public Overrides Sub Insert(ByVal index As Integer, ByVal value As Object)
            m_Items.Insert(index, DirectCast(value, OleDbParameter))
        End Sub

        Public Overrides ReadOnly Property IsFixedSize() As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property IsReadOnly() As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property IsSynchronized() As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides Sub Remove(ByVal value As Object)
            ' List.Remove returns False for a parameter not in the list, so nothing happens here,
            ' where OleDb's collection throws ArgumentException.
            m_Items.Remove(DirectCast(value, OleDbParameter))
        End Sub

        Public Overloads Overrides Sub RemoveAt(ByVal index As Integer)
            m_Items.RemoveAt(index)
        End Sub

        Public Overloads Overrides Sub RemoveAt(ByVal parameterName As String)
            m_Items.RemoveAt(IndexOf(parameterName))
        End Sub

        Protected Overloads Overrides Sub SetParameter(ByVal index As Integer, ByVal value As DbParameter)
            m_Items(index) = DirectCast(value, OleDbParameter)
        End Sub

        Protected Overloads Overrides Sub SetParameter(ByVal parameterName As String, ByVal value As DbParameter)
            m_Items(IndexOf(parameterName)) = DirectCast(value, OleDbParameter)
        End Sub

        Public Overrides ReadOnly Property SyncRoot() As Object
            Get
                Return DirectCast(m_Items, ICollection).SyncRoot
            End Get
        End Property

    End Class

End Namespace
