''' <summary>
''' Holds public flags and a string shared across the program's modules.
''' </summary>
Module A02_Module1
        'riscritta per p_gest
    Public parprote As Integer
    Public pardebug As Integer
    Public a31_disattivaclick As Integer = 1
    Public DatiCnd As String

End Module
