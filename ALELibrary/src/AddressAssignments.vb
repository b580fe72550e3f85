' Holds the network assignments of one address as a child collection that is saved through its
' parent Address. Assign builds an AddressAssignment and refuses a second one for a network
' already in the live list. Update writes the items in the base deleted list before the current
' ones, each through its own Update call with the owning Address. Lookups by index or by network
' ID return the typed item directly.
Imports CSLA

Public Class AddressAssignments
    Inherits BusinessCollectionBase

    ' Properties
    Default Public Shadows ReadOnly Property Item(ByVal Index As Integer) As AddressAssignment
        Get
            Return DirectCast(List.Item(Index), AddressAssignment)
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when the address has no assignment for that network.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal NetworkID As Guid) As AddressAssignment
        Get
            For Each Assignment As AddressAssignment In List
                If Assignment.NetworkID.Equals(NetworkID) Then
                    Return Assignment
                End If
            Next
            Return Nothing
        End Get
    End Property

    Public Sub Assign(ByVal Network As Network, ByVal SlotPosition As Integer)
        DoAssignment(AddressAssignment.NewAddressAssignment(Network, SlotPosition))
    End Sub

    Public Sub Assign(ByVal NetworkID As Guid, ByVal SlotPosition As Integer, ByVal ConnectionString As String)
        DoAssignment(AddressAssignment.NewAddressAssignment(NetworkID, SlotPosition, ConnectionString))
    End Sub

    Private Sub DoAssignment(ByVal Network As AddressAssignment)
        ' Contains compares by network ID, so assigning a network already in the live list throws.
        ' The deleted list is not checked, so a network no longer in the live list can be assigned
        ' again.
        If Not Contains(Network) Then
            List.Add(Network)
        Else
            Throw New Exception("Address already assigned to network")
        End If
    End Sub

    Public Sub Remove(ByVal Network As AddressAssignment)
        List.Remove(Network)
    End Sub

    Public Sub Remove(ByVal NetworkID As Guid)
        ' Exit For stops the loop right after the removal, because changing the list while
        ' enumerating it would make the next step of the For Each fail.
        For Each Assignment As AddressAssignment In List
            If Assignment.NetworkID.Equals(NetworkID) Then
                Remove(Assignment)
                Exit For
            End If
        Next
    End Sub

    Public Overloads Function Contains(ByVal Assignment As AddressAssignment) As Boolean
        For Each Network As AddressAssignment In List
            If Network.Equals(Assignment) Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Overloads Function ContainsDeleted(ByVal Assignment As AddressAssignment) As Boolean
        For Each Network As AddressAssignment In deletedList
            If Network.Equals(Assignment) Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Overloads Function Contains(ByVal NetworkID As Guid) As Boolean
        For Each Assignment As AddressAssignment In List
            If Assignment.NetworkID.Equals(NetworkID) Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Overloads Function ContainsDeleted(ByVal NetworkID As Guid) As Boolean
        For Each Assignment As AddressAssignment In deletedList
            If Assignment.NetworkID.Equals(NetworkID) Then
                Return True
            End If
        Next
        Return False
    End Function

    Friend Shared Function NewAddressAssignments() As AddressAssignments
        Return New AddressAssignments()
    End Function

    Friend Shared Function GetAddressAssignments(ByVal dr As Csla.Data.SafeDataReader) As AddressAssignments
        Dim colAssignments As AddressAssignments = New AddressAssignments
        colAssignments.Fetch(dr)
        Return colAssignments
    End Function

    Private Sub New()
        ' Marking the collection as a child means it is not saved on its own; its parent calls
        ' Update.
        MarkAsChild()
    End Sub

    Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)
        While dr.Read
            List.Add(AddressAssignment.GetAddressAssignment(dr))
        End While
    End Sub

    Friend Sub Update(ByVal Address As Address)
        ' Deleted items are written first and the deleted list is then cleared. This way, a delete
        ' for a network always runs before an insert for the same network in one save, and later
        ' saves do not repeat the deletes.
        For Each assignment As AddressAssignment In deletedList
            assignment.Update(Address)
        Next
        deletedList.Clear()
        For Each assignment As AddressAssignment In List
            assignment.Update(Address)
        Next
    End Sub

End Class
