' Marks properties with a custom attribute for binding.
Imports System

Namespace BLL

    <AttributeUsage(AttributeTargets.Property)> _
    Public Class BindableAttribute
        Inherits Attribute
    End Class

End Namespace
