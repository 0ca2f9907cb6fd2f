''' <summary>
''' Listener used by the model checks: it counts every report and passes it on, as text, to the
''' listener given by the caller (none when Nothing).
''' </summary>
Friend NotInheritable Class ModContaErrori
    Inherits ErrAscoltaEsteso

    Private ReadOnly m_aee As IErrAscoltatore

    Public Sub New(ByVal aee As IErrAscoltatore)
        m_aee = aee
    End Sub

    Protected Overrides Sub SegnalaErrore(ByVal testo As String, ByVal liv As LivelloErrore)
        If m_aee IsNot Nothing Then m_aee.Errore(testo, liv)
    End Sub

    Protected Overrides Sub SegnalaErrore(ByVal testo As String, ByVal titolo As String, ByVal liv As LivelloErrore)
        If m_aee IsNot Nothing Then m_aee.Errore(testo, titolo, liv)
    End Sub

End Class
