''' <summary>
''' Declares isTableSoft, one shared Boolean flag visible across the program.
''' </summary>
Module Module1
    Public isTableSoft As Boolean
End Module
