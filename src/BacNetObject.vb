''' <summary>
''' Holds one instance of the nested Obj structure, grouping an object's identifying fields and
''' values.
''' </summary>
Public Class BacNetObject
    Public BNObject As BacNetObject.Obj
    Public Structure Obj
        Dim PresentValue As Integer
        Dim ObjectName As String
        Dim ObjectNumber As Long
        Dim ObjectType As Long
        Dim ReadableObjectType As String
        ''' <summary>
        ''' Declared without bounds, so it stays Nothing until code allocates it.
        ''' </summary>
        Dim PriorityArray() As Boolean
    End Structure
End Class
