''' <summary>
''' Extended listener that stores each reported error as a DatiErrore in an ArrayList, in report
''' order, so the errors can be read back by index. It plugs into ErrAscoltaEsteso by overriding the
''' two SegnalaErrore hooks; reports without a title get the prefix given to the constructor. Numero
''' counts stored entries, while the inherited NumeroErrori counts reports, so Svuota and
''' AzzeraErrori each reset only one of the two, and direct Aggiungi calls raise only Numero.
''' </summary>
Public NotInheritable Class ErrAscoltaElenco
    Inherits ErrAscoltaEsteso

    '#########################################################################################
    ' methods

    Public Sub New()
        Me.New(String.Empty)
    End Sub

    Public Sub New(ByVal titpre As String)
        m_titpre = titpre
    End Sub

    Public ReadOnly Property Numero() As Integer
        Get
            Return m_eer.Count
        End Get
    End Property

    Default Public ReadOnly Property Errore(ByVal i As Integer) As DatiErrore
        Get
            ' i runs from 0 to Numero - 1; outside that range ArrayList throws
            ' ArgumentOutOfRangeException.
            Return CType(m_eer(i), DatiErrore)
        End Get
    End Property

    Public Sub Svuota()
        m_eer.Clear()
    End Sub

    Public Sub Aggiungi(ByVal testo As String, ByVal liv As LivelloErrore)
        Aggiungi(New DatiErrore(testo, m_titpre, liv))
    End Sub

    Public Sub Aggiungi(ByVal testo As String, ByVal titolo As String, ByVal liv As LivelloErrore)
        Aggiungi(New DatiErrore(testo, titolo, liv))
    End Sub

    Public Sub Aggiungi(ByVal de As DatiErrore)
        m_eer.Add(de)
    End Sub

    Protected Overrides Sub SegnalaErrore(ByVal testo As String, ByVal liv As LivelloErrore)
        Aggiungi(testo, liv)
    End Sub

    Protected Overrides Sub SegnalaErrore(ByVal testo As String, ByVal titolo As String, ByVal liv As LivelloErrore)
        Aggiungi(testo, titolo, liv)
    End Sub

    '#########################################################################################
    ' fields

    Private m_eer As New ArrayList

    Private m_titpre As String

    '#########################################################################################

End Class

'#################################################################################################
