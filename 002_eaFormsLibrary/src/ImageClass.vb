' Holds an image together with its numeric ID, name and type value.
Option Strict On

Class ImageClass
    Public Property ImageID As Integer
    Public Property Name As String
    Public Property Type As [Enum]
    Public Property Image As System.Drawing.Image
End Class
