''' <summary>
''' Informazioni su un comando, passate agli altri comandi quando la coda decide se uno può
''' sospendere l'altro.
''' </summary>
Public Interface IAppCmdInformazioni
    ReadOnly Property Nome() As String
    ReadOnly Property NumeroEsecuzioni() As Integer
End Interface

''' <summary>
''' Informazioni sulla coda dei comandi, passate ai comandi quando verificano il testo inserito.
''' </summary>
Public Interface IAppInfoComandi
    ReadOnly Property Numero() As Integer
End Interface

''' <summary>
''' Comando eseguito da AppCodaComandi. Il comando raccoglie i suoi dati un passo alla volta
''' (testo da tastiera, punti dal disegno) e, quando li ha tutti, la coda lo esegue con OnEsegui.
''' Un comando che si ripete riparte dal passo indicato e conta le esecuzioni in NumeroEsecuzioni.
''' </summary>
Public MustInherit Class AppComando
    Implements IAppCmdInformazioni

    ''' <summary>Tipi dei passi con cui un comando raccoglie i dati.</summary>
    Friend Enum Passo
        Testo = 0
        Punto = 1
        FinestraIni = 2
        FinestraFin = 3
        SegmentoIni = 4
        SegmentoFin = 5
    End Enum

    Private m_passi() As Passo = {}
    Private m_ip As Integer         ' passo corrente
    Private m_irip As Integer       ' passo da cui riparte una ripetizione
    Private m_rip As Boolean        ' ripete il comando dopo ogni esecuzione
    Private m_nese As Integer       ' numero di esecuzioni

    ''' <summary>
    ''' Imposta i passi del comando. Con ripeti, dopo ogni esecuzione il comando riparte dal passo
    ''' irip, e i passi precedenti restano quelli già acquisiti.
    ''' </summary>
    Friend Sub ImpostaPassi(ByVal ripeti As Boolean, ByVal irip As Integer, ByVal ParamArray passi() As Passo)
        m_passi = passi
        m_rip = ripeti
        m_irip = irip
        m_ip = 0
    End Sub

    Public MustOverride ReadOnly Property Nome() As String Implements IAppCmdInformazioni.Nome

    ''' <summary>Numero di volte che il comando è stato eseguito (0 durante la prima).</summary>
    Public ReadOnly Property NumeroEsecuzioni() As Integer Implements IAppCmdInformazioni.NumeroEsecuzioni
        Get
            Return m_nese
        End Get
    End Property

    ''' <summary>
    ''' Esegue il comando con i dati raccolti. Restituisce String.Empty se riuscito, altrimenti
    ''' il testo dell'errore.
    ''' </summary>
    Protected MustOverride Function OnEsegui() As String

    ''' <summary>Stabilisce se questo comando può sospendere il comando info in corso.</summary>
    Public Overridable Function PuoSospendere(ByVal info As IAppCmdInformazioni) As Boolean
        Return False
    End Function

    ''' <summary>Stabilisce se questo comando può essere sospeso dal nuovo comando info.</summary>
    Public Overridable Function PuoEssereSospeso(ByVal info As IAppCmdInformazioni) As Boolean
        Return True
    End Function

    ''' <summary>Richiesta mostrata quando il comando attende un testo.</summary>
    Protected Overridable ReadOnly Property RichiestaTesto() As String
        Get
            Return "Inserire il valore e premere Invio."
        End Get
    End Property

    ''' <summary>Richiesta mostrata quando il comando attende un punto.</summary>
    Protected Overridable ReadOnly Property RichiestaPunto() As String
        Get
            Return "Selezionare un punto sul disegno."
        End Get
    End Property

    ''' <summary>
    ''' Verifica il testo inserito: txtint è il testo intero, txtsep le sue parti separate da
    ''' spazi, punti e virgola (e virgole, se la virgola non è il separatore decimale). Restituisce
    ''' True se il testo è accettato.
    ''' </summary>
    Protected Overridable Function VerificaTesto(ByVal txtint As String, ByVal txtsep() As String, ByVal info As IAppInfoComandi) As Boolean
        Return True
    End Function

#Region "Gestione dei passi (usata dalla coda)"

    Friend ReadOnly Property PassoCorrente() As Passo
        Get
            Return m_passi(m_ip)
        End Get
    End Property

    ''' <summary>Vero quando tutti i dati sono stati raccolti.</summary>
    Friend ReadOnly Property Completo() As Boolean
        Get
            Return m_ip >= m_passi.Length
        End Get
    End Property

    Friend Sub Avanza()
        m_ip += 1
    End Sub

    ''' <summary>Testo della richiesta del passo corrente.</summary>
    Friend Overridable Function Richiesta() As String
        If Completo Then Return String.Empty
        If PassoCorrente = Passo.Testo Then Return RichiestaTesto
        Return RichiestaPunto
    End Function

    ''' <summary>
    ''' Riceve il testo inserito nel passo corrente, che attende un testo (la coda lo verifica);
    ''' restituisce True se il testo è accettato.
    ''' </summary>
    Friend Function DatiTesto(ByVal txt As String, ByVal info As IAppInfoComandi) As Boolean
        Dim sep As New List(Of Char)({" "c, ";"c, ControlChars.Tab})
        If Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator <> "," Then sep.Add(","c)
        Dim txtint As String = If(txt, String.Empty).Trim()
        Dim txtsep() As String = txtint.Split(sep.ToArray(), StringSplitOptions.RemoveEmptyEntries)
        If Not VerificaTesto(txtint, txtsep, info) Then Return False
        Avanza()
        Return True
    End Function

    ''' <summary>Esegue il comando e ne conta l'esecuzione.</summary>
    Friend Function Esegui() As String
        Dim r As String = OnEsegui()
        m_nese += 1
        Return r
    End Function

    ''' <summary>
    ''' Dopo un'esecuzione: se il comando si ripete torna al passo di ripartenza e restituisce
    ''' True, altrimenti restituisce False e il comando è concluso.
    ''' </summary>
    Friend Function Riparti() As Boolean
        If Not m_rip OrElse m_irip >= m_passi.Length Then Return False
        m_ip = m_irip
        Return True
    End Function

    ''' <summary>Chiamato quando il comando lascia la coda, eseguito o annullato.</summary>
    Friend Overridable Sub Termina()
    End Sub

#End Region

End Class

''' <summary>
''' Comando che chiede soltanto un testo. Con ripeti, dopo ogni esecuzione chiede un nuovo testo.
''' </summary>
Public MustInherit Class AppComandoTesto
    Inherits AppComando

    Protected Sub New(ByVal ripeti As Boolean)
        ImpostaPassi(ripeti, 0, Passo.Testo)
    End Sub

End Class
