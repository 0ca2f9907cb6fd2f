''' <summary>
''' Base for extended listeners: it counts every report and turns each typed report into message
''' text, leaving only the delivery of that text to subclasses. Each interface method increments
''' m_ner, builds the text with the matching Stringa function of the Err module, and calls one of
''' the two SegnalaErrore hooks: the one with titolo when the caller gave a title, the other one
''' otherwise, so a subclass can supply its own default title. The counter goes up before the hook
''' runs, so a report still counts if the hook throws. Subclasses must override both hooks;
''' AzzeraErrori may be overridden.
''' </summary>
Public MustInherit Class ErrAscoltaEsteso

    Implements IErrAscoltatoreEsteso

    '#############################################################################
    ' methods

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Counts all reports since construction or since the last AzzeraErrori, whatever the subclass
    ''' does with them.
    ''' </summary>
    Public ReadOnly Property NumeroErrori() As Integer Implements IErrAscoltatore.NumeroErrori
        Get
            Return m_ner
        End Get
    End Property

    ''' <summary>
    ''' This is the only place m_ner goes back to 0; an override that does not call
    ''' MyBase.AzzeraErrori leaves the count running.
    ''' </summary>
    Public Overridable Sub AzzeraErrori() Implements IErrAscoltatore.AzzeraErrori
        m_ner = 0
    End Sub

    ''' <summary>
    ''' Plain-text reports skip message building and pass testo straight to the hook.
    ''' </summary>
    Public Sub Errore(ByVal testo As String, _
        Optional ByVal liv As LivelloErrore = LivelloErrore.Normale) Implements IErrAscoltatore.Errore
        m_ner += 1
        SegnalaErrore(testo, liv)
    End Sub

    Public Sub Errore(ByVal testo As String, ByVal titolo As String, _
        ByVal liv As LivelloErrore) Implements IErrAscoltatore.Errore
        m_ner += 1
        SegnalaErrore(testo, titolo, liv)
    End Sub

    Public Sub ErroreTestoInadatto(ByVal s As String, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreTestoInadatto
        m_ner += 1
        ' For example, s = abc gives the text: Testo "abc" non adatto.
        Dim testo As String = StringaErrTestoInadatto(s)
        SegnalaErrore(testo, liv)
    End Sub

    Public Sub ErroreTestoInadatto( _
        ByVal s As String, ByVal titolo As String, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreTestoInadatto
        m_ner += 1
        Dim testo As String = StringaErrTestoInadatto(s)
        SegnalaErrore(testo, titolo, liv)
    End Sub

    Public Sub ErroreNumeroInadatto(ByVal v As Double, ByVal g As UMisGrandezza, _
        ByVal liv As LivelloErrore) Implements IErrAscoltatoreEsteso.ErroreNumeroInadatto
        m_ner += 1
        ' The value is formatted through g, so the text shows g's representation of it rather than
        ' a raw Double.
        Dim testo As String = StringaErrNumeroInadatto(v, g)
        SegnalaErrore(testo, liv)
    End Sub

    Public Sub ErroreNumeroInadatto(ByVal v As Double, ByVal g As UMisGrandezza, _
        ByVal titolo As String, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroInadatto
        m_ner += 1
        Dim testo As String = StringaErrNumeroInadatto(v, g)
        SegnalaErrore(testo, titolo, liv)
    End Sub

    Public Sub ErroreIndiceInadatto(ByVal i As Integer, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreIndiceInadatto
        m_ner += 1
        ' The index is written with Integer.ToString; for example, 5 gives: Indice 5 non adatto.
        Dim testo As String = StringaErrIndiceInadatto(i)
        SegnalaErrore(testo, liv)
    End Sub

    Public Sub ErroreIndiceInadatto(ByVal i As Integer, ByVal titolo As String, _
        ByVal liv As LivelloErrore) Implements IErrAscoltatoreEsteso.ErroreIndiceInadatto
        m_ner += 1
        Dim testo As String = StringaErrIndiceInadatto(i)
        SegnalaErrore(testo, titolo, liv)
    End Sub

    Public Sub ErroreNumeroOltreLimiteSup(ByVal v As Double, ByVal vmax As Double, _
        ByVal g As UMisGrandezza, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteSup
        m_ner += 1
        Dim testo As String = StringaErrNumeroOltreLimiteSup(v, vmax, g)
        SegnalaErrore(testo, liv)
    End Sub

    Public Sub ErroreNumeroOltreLimiteSup(ByVal v As Double, ByVal vmax As Double, _
        ByVal g As UMisGrandezza, ByVal titolo As String, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteSup
        m_ner += 1
        Dim testo As String = StringaErrNumeroOltreLimiteSup(v, vmax, g)
        SegnalaErrore(testo, titolo, liv)
    End Sub

    ''' <summary>
    ''' Although its public name differs, this method implements the msg overload of
    ''' ErroreNumeroOltreLimiteSup, so callers using the interface reach it by that name; the text
    ''' starts with msg, followed by the limit sentence.
    ''' </summary>
    Public Sub SegnalaErrNumeroOltreLimiteSup(ByVal msg As String, ByVal v As Double, _
        ByVal vmax As Double, ByVal g As UMisGrandezza, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteSup
        m_ner += 1
        Dim testo As String = StringaErrNumeroOltreLimiteSup(v, vmax, g, msg)
        SegnalaErrore(testo, liv)
    End Sub

    Public Sub ErroreNumeroOltreLimiteSup(ByVal msg As String, ByVal v As Double, _
        ByVal vmax As Double, ByVal g As UMisGrandezza, ByVal titolo As String, _
        ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteSup
        m_ner += 1
        Dim testo As String = StringaErrNumeroOltreLimiteSup(v, vmax, g, msg)
        SegnalaErrore(testo, titolo, liv)
    End Sub

    Public Sub ErroreNumeroOltreLimiteInf(ByVal v As Double, ByVal vmin As Double, _
        ByVal g As UMisGrandezza, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteInf
        m_ner += 1
        Dim testo As String = StringaErrNumeroOltreLimiteInf(v, vmin, g)
        SegnalaErrore(testo, liv)
    End Sub

    Public Sub ErroreNumeroOltreLimiteInf(ByVal v As Double, ByVal vmin As Double, _
        ByVal g As UMisGrandezza, ByVal titolo As String, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteInf
        m_ner += 1
        Dim testo As String = StringaErrNumeroOltreLimiteInf(v, vmin, g)
        SegnalaErrore(testo, titolo, liv)
    End Sub

    ''' <summary>
    ''' The same pattern for the lower limit: callers using the interface reach it as
    ''' ErroreNumeroOltreLimiteInf with msg first; liv defaults to Normale when it is left out.
    ''' </summary>
    Public Sub SegnalaErrNumeroOltreLimiteInf(ByVal msg As String, ByVal v As Double, _
        ByVal vmin As Double, ByVal g As UMisGrandezza, Optional ByVal liv As LivelloErrore = LivelloErrore.Normale) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteInf
        m_ner += 1
        Dim testo As String = StringaErrNumeroOltreLimiteInf(v, vmin, g, msg)
        SegnalaErrore(testo, liv)
    End Sub

    Public Sub ErroreNumeroOltreLimiteInf(ByVal msg As String, ByVal v As Double, _
        ByVal vmin As Double, ByVal g As UMisGrandezza, ByVal titolo As String, _
        ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteInf
        m_ner += 1
        Dim testo As String = StringaErrNumeroOltreLimiteInf(v, vmin, g, msg)
        SegnalaErrore(testo, titolo, liv)
    End Sub

    Public Sub ErroreNumeroOltreLimiti(ByVal v As Double, ByVal vmin As Double, ByVal vmax As Double, _
        ByVal g As UMisGrandezza, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiti
        m_ner += 1
        ' The interval text lists vmin and then vmax, as passed.
        Dim testo As String = StringaErrNumeroOltreLimiti(v, vmin, vmax, g)
        SegnalaErrore(testo, liv)
    End Sub

    Public Sub ErroreNumeroOltreLimiti(ByVal v As Double, ByVal vmin As Double, ByVal vmax As Double, _
        ByVal g As UMisGrandezza, ByVal titolo As String, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiti
        m_ner += 1
        Dim testo As String = StringaErrNumeroOltreLimiti(v, vmin, vmax, g)
        SegnalaErrore(testo, titolo, liv)
    End Sub

    ''' <summary>
    ''' Implements the msg overload of ErroreNumeroOltreLimiti; the text begins with msg and a
    ''' space, then the interval sentence.
    ''' </summary>
    Public Sub SegnalaErrNumeroOltreLimiti(ByVal msg As String, _
        ByVal v As Double, ByVal vmin As Double, ByVal vmax As Double, _
        ByVal g As UMisGrandezza, Optional ByVal liv As LivelloErrore = LivelloErrore.Normale) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiti
        m_ner += 1
        Dim testo As String = StringaErrNumeroOltreLimiti(v, vmin, vmax, g, msg)
        SegnalaErrore(testo, liv)
    End Sub

    Public Sub ErroreNumeroOltreLimiti(ByVal msg As String, _
        ByVal v As Double, ByVal vmin As Double, ByVal vmax As Double, _
        ByVal g As UMisGrandezza, ByVal titolo As String, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiti
        m_ner += 1
        Dim testo As String = StringaErrNumeroOltreLimiti(v, vmin, vmax, g, msg)
        SegnalaErrore(testo, titolo, liv)
    End Sub

    '#############################################################################

    Protected MustOverride Sub SegnalaErrore(ByVal testo As String, _
        ByVal liv As LivelloErrore)

    ''' <summary>
    ''' The hook receives text that is already built: testo here is the final message, not the raw
    ''' value.
    ''' </summary>
    Protected MustOverride Sub SegnalaErrore(ByVal testo As String, _
        ByVal titolo As String, ByVal liv As LivelloErrore)

    '#############################################################################
    ' fields

    Private m_ner As Integer = 0

    '#############################################################################

End Class

'#################################################################################################
