''' <summary>
''' Holds one shared TimeOut flag visible across the program.
''' </summary>
Module Module1

    Public TimeOut As Boolean


End Module
