' Stand-in for CSLA 1.x, written from its callers in ALEGui and ALELibrary.
' The data portal, in process: the business class is the class the Criteria class is nested in;
' the portal makes an instance of it (through its private constructor) and calls its
' DataPortal_Create, _Fetch, _Update or _Delete method.

Imports System.Reflection
Imports System.Runtime.ExceptionServices

Public NotInheritable Class DataPortal

    Private Const MethodFlags As BindingFlags = _
        BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    Private Sub New()
    End Sub

    ''' <summary>
    ''' A new object, initialised by its DataPortal_Create.
    ''' </summary>
    Public Shared Function Create(ByVal Criteria As Object) As Object
        Dim obj As Object = NewBusinessObject(Criteria)
        CallMethod(obj, "DataPortal_Create", Criteria)
        Return obj
    End Function

    ''' <summary>
    ''' An object loaded by its DataPortal_Fetch.
    ''' </summary>
    Public Shared Function Fetch(ByVal Criteria As Object) As Object
        Dim obj As Object = NewBusinessObject(Criteria)
        CallMethod(obj, "DataPortal_Fetch", Criteria)
        Return obj
    End Function

    ''' <summary>
    ''' Writes the object through its DataPortal_Update and returns it.
    ''' </summary>
    Public Shared Function Update(ByVal obj As Object) As Object
        CallMethod(obj, "DataPortal_Update")
        Return obj
    End Function

    ''' <summary>
    ''' Deletes what the criteria name, through DataPortal_Delete of a fresh instance.
    ''' </summary>
    Public Shared Sub Delete(ByVal Criteria As Object)
        Dim obj As Object = NewBusinessObject(Criteria)
        CallMethod(obj, "DataPortal_Delete", Criteria)
    End Sub

    Private Shared Function NewBusinessObject(ByVal Criteria As Object) As Object
        Return Activator.CreateInstance(Criteria.GetType.DeclaringType, True)
    End Function

    Private Shared Sub CallMethod(ByVal obj As Object, ByVal MethodName As String, ByVal ParamArray args() As Object)
        Dim argTypes As Type() = Array.ConvertAll(args, Function(arg) GetType(Object))
        Dim method As MethodInfo = obj.GetType.GetMethod(MethodName, MethodFlags, Nothing, argTypes, Nothing)
        Try
            method.Invoke(obj, args)
        Catch ex As TargetInvocationException
            ' The business object's own exception goes to the caller as it was thrown.
            ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
        End Try
    End Sub

End Class
