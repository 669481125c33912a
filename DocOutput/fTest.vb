''' <summary>
''' Declares the fTest class with no members or behavior defined here.
''' </summary>
Public Class fTest

End Class
