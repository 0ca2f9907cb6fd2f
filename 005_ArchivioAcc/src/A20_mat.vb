''' <summary>
''' One steel class; its fields match the cla_ values loaded into the ArA54_cla_ globals from the
''' exchange file.
''' </summary>
Public Class A20_mat

    Public denominazione As String               ' Denominazione del materiale
    Public tipoferro As Integer                  ' 1 per Fe B 22 c
    Public Es As Double                                ' Modulo di elasticità in MPa
    Public fyk As Double                         ' Grandezza in N/mmq
    Public ftk As Double                               ' Grandezza in N/mmq
    Public euk As Double                               ' Grandezza in ‰
    Public eudlim As Double
    Public coefomog As Double
    Public SammTA As Double

End Class
