' Stand-in for CSLA 1.x, written from its callers in ALEGui and ALELibrary.
' Base of a business object that is only read, through the DataPortal's Fetch.

<Serializable()> _
Public MustInherit Class ReadOnlyBase

    Protected Overridable Sub DataPortal_Fetch(ByVal Criteria As Object)
        Throw New NotSupportedException(Me.GetType.Name & " can not be fetched")
    End Sub

End Class
