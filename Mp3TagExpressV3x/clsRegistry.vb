''' <summary>
''' The program's registry helper. MainInit creates it; none of its members are used yet.
''' </summary>
Public Class clsRegistry
End Class
