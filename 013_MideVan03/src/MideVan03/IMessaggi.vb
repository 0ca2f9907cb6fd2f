Namespace MideVan03
<CLSCompliant(True)> _
Public Interface IMessaggi
    ''' <summary>
    ''' Takes the message text, a title and its kind as a TipoMessaggio value.
    ''' </summary>
    Sub Messaggio(ByVal testo As String, ByVal titolo As String, ByVal tipo As TipoMessaggio)

End Interface
End Namespace
