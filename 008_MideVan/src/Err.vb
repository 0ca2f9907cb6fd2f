' Shared error-reporting support: a three-level severity enum, a fixed record of one error,
' functions that build the standard Italian message texts, and two shared listeners that discard
' everything. The message functions are used both by the listener base class and by the exception
' classes, so a listener report and a thrown exception for the same case carry the same wording.
' Numeric values are turned into text through the UMisGrandezza passed in, by calling TestoMisura
' with default text options.
Imports System.Text

Public Module Err

    '****************************************************************************
    ' Definiscono livelli di errore/allarme.
    ' --------------------------------------------------------------------------

    Public Enum LivelloErrore
        ''' <summary>
        ''' The numbers do not follow severity: Lieve (2) is greater than Critico (1), so compare
        ''' levels by name, not with &lt; or &gt;.
        ''' </summary>
        Normale = 0 ' errore normale.
        Critico = 1 ' errore critico (può invalidare dati o causare instabilità del programma).
        Lieve = 2   ' errore o allarme lieve.
    End Enum

    '****************************************************************************
    ' Struttura che definisce i dati di un errore.
    ' --------------------------------------------------------------------------

    Public Class DatiErrore

        '#############################################################################
        ' methods

        Public Sub New(ByVal testo As String, ByVal titolo As String, ByVal liv As LivelloErrore)
            ' The fields are set only here and are exposed only through read-only properties, so a
            ' DatiErrore never changes after it is built.
            m_testo = testo
            m_titolo = titolo
            m_liv = liv
        End Sub

        '#############################################################################
        ' properties

        Public ReadOnly Property Titolo() As String
            Get
                Return m_titolo
            End Get
        End Property

        Public ReadOnly Property Testo() As String
            Get
                Return m_testo
            End Get
        End Property

        Public ReadOnly Property Livello() As LivelloErrore
            Get
                Return m_liv
            End Get
        End Property

        '#############################################################################
        ' fields

        Private m_testo As String

        Private m_titolo As String

        Private m_liv As LivelloErrore

        '#############################################################################

    End Class

    '****************************************************************************
    ' Funzioni per generare testi standard di errori.
    ' --------------------------------------------------------------------------

    Public Function StackCompletoEccezione(ByVal ex As Exception) As String
        ' Joins the message of ex and of each nested InnerException, outermost first, one per
        ' line; e.g. A wrapping B wrapping C gives A, newline, B, newline, C. ex must not be
        ' Nothing, because its Message is read before the loop starts.
        Dim sb As New StringBuilder
        sb.Append(ex.Message)
        Do While (Not ex.InnerException Is Nothing)
            ' ex doubles as the loop cursor; it is passed ByVal, so reassigning it changes only
            ' the local reference, not the caller's variable.
            ex = ex.InnerException
            sb.Append(Environment.NewLine)
            sb.Append(ex.Message)
        Loop
        Return sb.ToString
    End Function

    Function StringaErrTestoInadatto(ByVal s As String) As String
        Return "Testo """ & s & """ non adatto."
    End Function

    Function StringaErrNumeroInadatto(ByVal v As Double, ByVal g As UMisGrandezza) As String
        ' The value is formatted by g with 0 as the second argument and default options; every
        ' limit message below uses the same call.
        Return "Valore " & g.TestoMisura(v, 0, UMis.OpzTesto.Predefinito) & " non adatto."
    End Function

    Function StringaErrIndiceInadatto(ByVal i As Integer) As String
        Return "Indice " & i.ToString & " non adatto."
    End Function

    Function StringaErrNumeroOltreLimiteSup( _
        ByVal v As Double, ByVal vmax As Double, ByVal g As UMisGrandezza) As String
        Return "Valore superiore al limite " & g.TestoMisura(vmax, 0, UMis.OpzTesto.Predefinito) & "."
    End Function

    Function StringaErrNumeroOltreLimiteSup( _
        ByVal v As Double, ByVal vmax As Double, ByVal g As UMisGrandezza, ByVal msg As String) _
        As String
        ' The msg overloads put the caller's text first, then one space, then the standard
        ' sentence; msg "Pressione." gives "Pressione. Valore superiore al limite ...".
        Return msg & " Valore superiore al limite " & g.TestoMisura(vmax, 0, UMis.OpzTesto.Predefinito) & "."
    End Function

    Function StringaErrNumeroOltreLimiteInf( _
        ByVal v As Double, ByVal vmin As Double, ByVal g As UMisGrandezza) As String
        Return "Valore inferiore al limite " & g.TestoMisura(vmin, 0, UMis.OpzTesto.Predefinito) & "."
    End Function

    Function StringaErrNumeroOltreLimiteInf( _
        ByVal v As Double, ByVal vmin As Double, ByVal g As UMisGrandezza, ByVal msg As String) _
        As String
        Return msg & " Valore inferiore al limite " & g.TestoMisura(vmin, 0, UMis.OpzTesto.Predefinito) & "."
    End Function

    Function StringaErrNumeroOltreLimiti( _
        ByVal v As Double, ByVal vmin As Double, ByVal vmax As Double, ByVal g As UMisGrandezza) _
        As String
        ' The interval is written as vmin and vmax in the order given, joined by " ÷ ", with no
        ' check that vmin is the smaller one.
        Return "Valore non compreso nell'intervallo " & _
            g.TestoMisura(vmin, 0, UMis.OpzTesto.Predefinito) & " ÷ " & _
            g.TestoMisura(vmax, 0, UMis.OpzTesto.Predefinito) & "."
    End Function

    Function StringaErrNumeroOltreLimiti( _
        ByVal v As Double, ByVal vmin As Double, ByVal vmax As Double, ByVal g As UMisGrandezza, _
        ByVal msg As String) As String
        Return msg & " Valore non compreso nell'intervallo " & _
            g.TestoMisura(vmin, 0, UMis.OpzTesto.Predefinito) & " ÷ " & _
            g.TestoMisura(vmax, 0, UMis.OpzTesto.Predefinito) & "."
    End Function

    Function StringaErrBinConvVersione(ByVal versione As Short) As String
        ' Used by ErrBinConvVersioneException; the number appears in quotes as written by
        ' Short.ToString.
        Return "La versione """ & versione.ToString & """ non è supportata."
    End Function

    Function StringaErrXmlConvVersione(ByVal nome_ele As String, ByVal versione As String) As String
        ' The XML helpers name the element being read so the message points to where the problem
        ' is; they only build text, and the caller decides whether to report it or throw.
        Return "La versione """ & versione & _
            """ non è supportata dall'elemento """ & nome_ele & """."
    End Function

    Function StringaErrXmlConvNomeElemento( _
        ByVal nome_ele As String, ByVal nome_fornito As String) As String
        Return "Il nome """ & nome_fornito & _
            """ non è quello atteso per l'elemento """ & nome_ele & """."
    End Function

    Function StringaErrXmlConvElementoMancante(ByVal nome_ele As String) As String
        Return "L'elemento """ & nome_ele & """ non è stato trovato."
    End Function

    Function StringaErrXmlConvAttributoMancante(ByVal nome_ele As String, ByVal nome_attr As String) As String
        Return "L'attributo """ & nome_attr & """ non è stato trovato per l'elemento """ & _
            nome_ele & """."
    End Function

    ' #########################################################################################

    Private m_perr As New ErrAscoltaPattumiera

    ''' <summary>
    ''' Returns the same module-level instance on every call; reports sent to it are dropped and its
    ''' count reads 0, so it can be passed wherever a listener is required but errors are to be
    ''' ignored.
    ''' </summary>
    Public ReadOnly Property PattumieraErrori() As IErrAscoltatore
        Get
            Return m_perr
        End Get
    End Property

    Private m_pees As New ErrAscoltaEstesoPattumiera

    ''' <summary>
    ''' Same as PattumieraErrori but for the extended interface, which also accepts the typed
    ''' reports.
    ''' </summary>
    Public ReadOnly Property PattumieraErroriEsteso() As IErrAscoltatoreEsteso
        Get
            Return m_pees
        End Get
    End Property

    ' #########################################################################################
End Module
