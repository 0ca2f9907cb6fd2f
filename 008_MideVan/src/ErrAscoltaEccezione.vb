''' <summary>
''' Extended error listener that either forwards each report to another listener or, when it has
''' none, throws an exception or just counts. With a target in m_aee, each method passes its
''' arguments unchanged to the same overload on the target, and NumeroErrori reads the target's
''' count, so this object keeps no count of its own in that mode. Without a target, SollevaEccezione
''' decides: True throws the ErrDatoInadattoException subtype that matches the report, False
''' increments the local counter. Title and level reach only a target; in local mode they are
''' ignored. Both the constructor and the Ascoltatore setter refuse a self-reference, because it
''' would make every forwarded call recurse into this object.
''' </summary>
Public NotInheritable Class ErrAscoltaEccezione
    Implements IErrAscoltatoreEsteso

    '#############################################################################
    ' methods

    Public Sub New()
        ' Default: no target and throwing on, so the first error reported ends the caller's
        ' operation with an exception.
        Me.New(Nothing, True)
    End Sub

    Public Sub New(ByVal aee As IErrAscoltatoreEsteso)
        Me.New(aee, True)
    End Sub

    ''' <summary>
    ''' solecc is stored even when aee is given; it has an effect only if the target is later
    ''' cleared through Ascoltatore.
    ''' </summary>
    Public Sub New(ByVal aee As IErrAscoltatoreEsteso, ByVal solecc As Boolean)
        m_aee = aee
        m_sean = solecc
        m_nerr = 0
        ' Using Me as the target would send each call back into this object without end, so it is
        ' replaced by Nothing, which selects local mode.
        If Not m_aee Is Me Then Return
        m_aee = Nothing
    End Sub

    ''' <summary>
    ''' Can be switched at any time; the new value applies to the next report handled in local mode.
    ''' </summary>
    Public Property SollevaEccezione() As Boolean
        Get
            Return m_sean
        End Get
        Set(ByVal value As Boolean)
            m_sean = value
        End Set
    End Property

    Public Property Ascoltatore() As IErrAscoltatoreEsteso
        Get
            Return m_aee
        End Get
        Set(ByVal value As IErrAscoltatoreEsteso)
            ' Setting Nothing switches to local mode; the local counter then shows whatever it
            ' held before the target was set, since forwarded reports never change it.
            m_aee = value
            If m_aee Is Me Then m_aee = Nothing
        End Set
    End Property

    Public ReadOnly Property NumeroErrori() As Integer _
        Implements IErrAscoltatore.NumeroErrori
        Get
            ' In local mode only the errors reported while throwing was off are counted here; a
            ' report that throws is not counted, because the throw comes before the increment.
            If m_aee Is Nothing Then Return m_nerr
            Return m_aee.NumeroErrori
        End Get
    End Property

    Private Sub Errore(ByVal testo As String, Optional ByVal liv As LivelloErrore = LivelloErrore.Normale) _
        Implements IErrAscoltatore.Errore
        If m_aee Is Nothing Then
            ' The plain text goes into a base ErrDatoInadattoException as it is; liv is not
            ' carried by the exception.
            If m_sean Then Throw New ErrDatoInadattoException(testo)
            m_nerr += 1
        Else
            ' Calls the Errore overload of the base interface on the target through an explicit
            ' cast to IErrAscoltatore.
            CType(m_aee, IErrAscoltatore).Errore(testo, liv)
        End If
    End Sub

    Private Sub Errore(ByVal testo As String, ByVal titolo As String, _
        ByVal liv As LivelloErrore) Implements IErrAscoltatore.Errore
        If m_aee Is Nothing Then
            ' titolo is dropped in local mode; the exception carries only testo.
            If m_sean Then Throw New ErrDatoInadattoException(testo)
            m_nerr += 1
        Else
            CType(m_aee, IErrAscoltatore).Errore(testo, titolo, liv)
        End If
    End Sub

    Private Sub ErroreTestoInadatto(ByVal s As String, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreTestoInadatto
        If m_aee Is Nothing Then
            ' The exception builds its message with StringaErrTestoInadatto, which gives the same
            ' text an ErrAscoltaEsteso target would report.
            If m_sean Then Throw New ErrTestoInadattoException(s)
            m_nerr += 1
        Else
            m_aee.ErroreTestoInadatto(s, liv)
        End If
    End Sub

    Private Sub ErroreTestoInadatto(ByVal s As String, ByVal titolo As String, _
        ByVal liv As LivelloErrore) Implements IErrAscoltatoreEsteso.ErroreTestoInadatto
        If m_aee Is Nothing Then
            If m_sean Then Throw New ErrTestoInadattoException(s)
            m_nerr += 1
        Else
            m_aee.ErroreTestoInadatto(s, titolo, liv)
        End If
    End Sub

    Private Sub ErroreNumeroInadatto(ByVal v As Double, ByVal g As UMisGrandezza, _
        ByVal liv As LivelloErrore) Implements IErrAscoltatoreEsteso.ErroreNumeroInadatto
        If m_aee Is Nothing Then
            ' g goes into the exception so the value in its message is formatted the same way as
            ' in a listener report.
            If m_sean Then Throw New ErrNumeroInadattoException(v, g)
            m_nerr += 1
        Else
            m_aee.ErroreNumeroInadatto(v, g, liv)
        End If
    End Sub

    Private Sub ErroreNumeroInadatto(ByVal v As Double, ByVal g As UMisGrandezza, _
        ByVal titolo As String, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroInadatto
        If m_aee Is Nothing Then
            If m_sean Then Throw New ErrNumeroInadattoException(v, g)
            m_nerr += 1
        Else
            m_aee.ErroreNumeroInadatto(v, g, titolo, liv)
        End If
    End Sub

    Private Sub ErroreIndiceInadatto(ByVal i As Integer, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreIndiceInadatto
        If m_aee Is Nothing Then
            If m_sean Then Throw New ErrIndiceInadattoException(i)
            m_nerr += 1
        Else
            m_aee.ErroreIndiceInadatto(i, liv)
        End If
    End Sub

    Private Sub ErroreIndiceInadatto(ByVal i As Integer, ByVal titolo As String, _
        ByVal liv As LivelloErrore) Implements IErrAscoltatoreEsteso.ErroreIndiceInadatto
        If m_aee Is Nothing Then
            If m_sean Then Throw New ErrIndiceInadattoException(i)
            m_nerr += 1
        Else
            m_aee.ErroreIndiceInadatto(i, titolo, liv)
        End If
    End Sub

    Private Sub ErroreNumeroOltreLimiteSup(ByVal v As Double, ByVal vmax As Double, _
        ByVal g As UMisGrandezza, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteSup
        If m_aee Is Nothing Then
            ' In the form without msg, the exception's message is the standard upper-limit
            ' sentence with no prefix.
            If m_sean Then Throw New ErrNumeroOltreLimiteSupException(v, vmax, g)
            m_nerr += 1
        Else
            m_aee.ErroreNumeroOltreLimiteSup(v, vmax, g, liv)
        End If
    End Sub

    Private Sub ErroreNumeroOltreLimiteSup(ByVal v As Double, ByVal vmax As Double, _
        ByVal g As UMisGrandezza, ByVal titolo As String, ByVal liv As LivelloErrore) _
         Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteSup
        If m_aee Is Nothing Then
            If m_sean Then Throw New ErrNumeroOltreLimiteSupException(v, vmax, g)
            m_nerr += 1
        Else
            m_aee.ErroreNumeroOltreLimiteSup(v, vmax, g, titolo, liv)
        End If
    End Sub

    Private Sub ErroreNumeroOltreLimiteSup(ByVal msg As String, ByVal v As Double, _
        ByVal vmax As Double, ByVal g As UMisGrandezza, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteSup
        If m_aee Is Nothing Then
            ' msg is the first parameter here but the last parameter of the exception constructor,
            ' which places it in front of the standard sentence.
            If m_sean Then Throw New ErrNumeroOltreLimiteSupException(v, vmax, g, msg)
            m_nerr += 1
        Else
            m_aee.ErroreNumeroOltreLimiteSup(msg, v, vmax, g, liv)
        End If
    End Sub

    Private Sub ErroreNumeroOltreLimiteSup(ByVal msg As String, ByVal v As Double, _
        ByVal vmax As Double, ByVal g As UMisGrandezza, ByVal titolo As String, _
        ByVal liv As LivelloErrore) Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteSup
        If m_aee Is Nothing Then
            If m_sean Then Throw New ErrNumeroOltreLimiteSupException(v, vmax, g, msg)
            m_nerr += 1
        Else
            m_aee.ErroreNumeroOltreLimiteSup(msg, v, vmax, g, titolo, liv)
        End If
    End Sub

    Private Sub ErroreNumeroOltreLimiteInf(ByVal v As Double, ByVal vmin As Double, _
        ByVal g As UMisGrandezza, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteInf
        If m_aee Is Nothing Then
            If m_sean Then Throw New ErrNumeroOltreLimiteInfException(v, vmin, g)
            m_nerr += 1
        Else
            m_aee.ErroreNumeroOltreLimiteInf(v, vmin, g, liv)
        End If
    End Sub

    Private Sub ErroreNumeroOltreLimiteInf(ByVal v As Double, ByVal vmin As Double, _
        ByVal g As UMisGrandezza, ByVal titolo As String, ByVal liv As LivelloErrore) _
         Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteInf
        If m_aee Is Nothing Then
            If m_sean Then Throw New ErrNumeroOltreLimiteInfException(v, vmin, g)
            m_nerr += 1
        Else
            m_aee.ErroreNumeroOltreLimiteInf(v, vmin, g, titolo, liv)
        End If
    End Sub

    ''' <summary>
    ''' liv defaults to Normale in this overload; local mode ignores it, so the default matters only
    ''' when the report is forwarded.
    ''' </summary>
    Private Sub ErroreNumeroOltreLimiteInf(ByVal msg As String, ByVal v As Double, _
        ByVal vmin As Double, ByVal g As UMisGrandezza, Optional ByVal liv As LivelloErrore = LivelloErrore.Normale) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteInf
        If m_aee Is Nothing Then
            If m_sean Then Throw New ErrNumeroOltreLimiteInfException(v, vmin, g, msg)
            m_nerr += 1
        Else
            m_aee.ErroreNumeroOltreLimiteInf(msg, v, vmin, g, liv)
        End If
    End Sub

    Private Sub ErroreNumeroOltreLimiteInf(ByVal msg As String, ByVal v As Double, _
        ByVal vmin As Double, ByVal g As UMisGrandezza, ByVal titolo As String, _
        ByVal liv As LivelloErrore) Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteInf
        If m_aee Is Nothing Then
            If m_sean Then Throw New ErrNumeroOltreLimiteInfException(v, vmin, g, msg)
            m_nerr += 1
        Else
            m_aee.ErroreNumeroOltreLimiteInf(msg, v, vmin, g, titolo, liv)
        End If
    End Sub

    Private Sub ErroreNumeroOltreLimiti(ByVal v As Double, ByVal vmin As Double, ByVal vmax As Double, _
        ByVal g As UMisGrandezza, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiti
        If m_aee Is Nothing Then
            ' Both limits go to the exception so that its message shows the whole interval.
            If m_sean Then Throw New ErrNumeroOltreLimitiException(v, vmin, vmax, g)
            m_nerr += 1
        Else
            m_aee.ErroreNumeroOltreLimiti(v, vmin, vmax, g, liv)
        End If
    End Sub

    Private Sub ErroreNumeroOltreLimiti(ByVal v As Double, ByVal vmin As Double, ByVal vmax As Double, _
        ByVal g As UMisGrandezza, ByVal titolo As String, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiti
        If m_aee Is Nothing Then
            If m_sean Then Throw New ErrNumeroOltreLimitiException(v, vmin, vmax, g)
            m_nerr += 1
        Else
            m_aee.ErroreNumeroOltreLimiti(v, vmin, vmax, g, titolo, liv)
        End If
    End Sub

    Private Sub ErroreNumeroOltreLimiti(ByVal msg As String, ByVal v As Double, _
        ByVal vmin As Double, ByVal vmax As Double, ByVal g As UMisGrandezza, _
        Optional ByVal liv As LivelloErrore = LivelloErrore.Normale) Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiti
        If m_aee Is Nothing Then
            If m_sean Then Throw New ErrNumeroOltreLimitiException(v, vmin, vmax, g, msg)
            m_nerr += 1
        Else
            m_aee.ErroreNumeroOltreLimiti(msg, v, vmin, vmax, g, liv)
        End If
    End Sub

    Private Sub ErroreNumeroOltreLimiti(ByVal msg As String, ByVal v As Double, _
        ByVal vmin As Double, ByVal vmax As Double, ByVal g As UMisGrandezza, _
        ByVal titolo As String, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiti
        If m_aee Is Nothing Then
            If m_sean Then Throw New ErrNumeroOltreLimitiException(v, vmin, vmax, g, msg)
            m_nerr += 1
        Else
            m_aee.ErroreNumeroOltreLimiti(msg, v, vmin, vmax, g, titolo, liv)
        End If
    End Sub

    ''' <summary>
    ''' Clears the local counter and then also asks the target to reset; in forwarding mode
    ''' NumeroErrori reads the target, so clearing only the local counter would not show there.
    ''' </summary>
    Public Sub AzzeraErrori() Implements IErrAscoltatore.AzzeraErrori
        m_nerr = 0
        If m_aee Is Nothing Then Return
        m_aee.AzzeraErrori()
    End Sub

    '#############################################################################
    ' fields

    Private m_aee As IErrAscoltatoreEsteso

    ''' <summary>
    ''' The throw-or-count switch, read only when m_aee is Nothing.
    ''' </summary>
    Private m_sean As Boolean

    ''' <summary>
    ''' Local count of reports handled in local mode with throwing off; reset by AzzeraErrori.
    ''' </summary>
    Private m_nerr As Integer

    '#############################################################################

End Class
