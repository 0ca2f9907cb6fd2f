Namespace MideVan03
    ''' <summary>
    ''' Key state. relcor and trovata are set by VerificaProtezione, and both must be True before
    ''' ControllaModuloProtetto checks idm.
    ''' </summary>
    <CLSCompliant(True)> _
    Public Class DatiChiave

        Public relcor As Boolean = False
        Public trovata As Boolean = False

        Public idc As String = String.Empty
        Public rco As String = String.Empty
        Public idm As String = String.Empty
        Public idt As String = String.Empty
        Public dachi As String = String.Empty

    End Class

End Namespace
