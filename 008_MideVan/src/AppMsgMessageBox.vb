' Shows messages, yes/no or confirm/cancel questions and error reports as modal Windows Forms
' message boxes, and counts the errors reported since the last reset. Every interface member is
' private, so callers reach it only through the implemented interfaces. Each member forwards to a
' private InviaMessaggio, InviaDomanda or InviaErrore helper, which picks buttons and icon through
' the MsgScegli* mapping functions. Answers to questions come back from MessageBox as a
' DialogResult and are translated into Msg.TipoRisposta. Every error entry point raises the shared
' counter m_ner before anything is displayed, while plain messages and questions leave the counter
' untouched.
Imports System.ComponentModel

Public Class AppMsgMessageBox
  Inherits System.ComponentModel.Component
  Implements IMsgDialogo, IErrAscoltatoreEsteso

#Region " Codice generato da Progettazione Componenti "

  <System.Diagnostics.DebuggerNonUserCode()> _
  Public Sub New(ByVal Container As System.ComponentModel.IContainer)
    ' MyClass.New runs this class's own parameterless constructor first, so components exists
    ' before the component is registered.
    MyClass.New()
    ' Registering with the designer's container makes that container dispose this component
    ' together with itself.
    Container.Add(Me)
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Public Sub New()
    MyBase.New()
    InitializeComponent()
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    ' Only a managed dispose releases the inner container; a finalizer call skips it but still
    ' reaches the base Dispose.
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub
  Private components As System.ComponentModel.IContainer

  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    components = New System.ComponentModel.Container()
  End Sub

#End Region

#Region "Gestione messaggi"

  ''' <summary>
  ''' Collapses a DialogResult into three answers. Yes or OK is affirmative, and No or Cancel is
  ''' negative. Any other result, such as Abort or Ignore, becomes Nessuna. With the button sets
  ''' that MsgScegliTasti picks, InviaDomanda can only return results from the first two groups.
  ''' </summary>
  Private Function MsgScegliRisultato(ByVal tipo As DialogResult) As Msg.TipoRisposta

    Select Case tipo
      Case DialogResult.Yes, DialogResult.OK
        Return Msg.TipoRisposta.Affermativa

      Case DialogResult.No, DialogResult.Cancel
        Return Msg.TipoRisposta.Negativa

      Case Else
        Return Msg.TipoRisposta.Nessuna
    End Select

  End Function

  ''' <summary>
  ''' Picks the buttons for a question. Any TipoDomanda other than ConfermaAnnulla or SiNo gets a
  ''' single OK button. Traced through MsgScegliRisultato, that OK maps to Affermativa, so such a
  ''' question can only be answered affirmatively.
  ''' </summary>
  Private Function MsgScegliTasti(ByVal tipo As Msg.TipoDomanda) As MessageBoxButtons

    Select Case tipo
      Case Msg.TipoDomanda.ConfermaAnnulla
        Return MessageBoxButtons.OKCancel

      Case Msg.TipoDomanda.SiNo
        Return MessageBoxButtons.YesNo

      Case Else
        Return MessageBoxButtons.OK
    End Select

  End Function

  ''' <summary>
  ''' Maps message kinds to icons. Avviso and Esclamazione share the Warning icon, and any unlisted
  ''' value falls back to no icon instead of failing.
  ''' </summary>
  Private Function MsgScegliTipo(ByVal tipo As Msg.TipoMessaggio) As MessageBoxIcon

    Select Case tipo
      Case Msg.TipoMessaggio.Nessuno
        Return MessageBoxIcon.None

      Case Msg.TipoMessaggio.Informazione
        Return MessageBoxIcon.Information

      Case Msg.TipoMessaggio.Avviso
        Return MessageBoxIcon.Warning

      Case Msg.TipoMessaggio.Esclamazione
        Return MessageBoxIcon.Warning

      Case Msg.TipoMessaggio.Errore
        Return MessageBoxIcon.Error

      Case Else
        Return MessageBoxIcon.None
    End Select

  End Function

  ''' <summary>
  ''' Plain messages always get a single OK button, and the click result is discarded, so nothing
  ''' about the user's response reaches the caller.
  ''' </summary>
  Private Sub InviaMessaggio(ByVal testo As String, ByVal titolo As String, ByVal tipo As Msg.TipoMessaggio)

    MessageBox.Show(testo, titolo, MessageBoxButtons.OK, MsgScegliTipo(tipo))

  End Sub

  ''' <summary>
  ''' Every question shows the Question icon whatever its kind. The raw DialogResult is returned so
  ''' that Domanda can translate it.
  ''' </summary>
  Private Function InviaDomanda(ByVal testo As String, ByVal titolo As String, ByVal tipodmd As Msg.TipoDomanda) As DialogResult

    Return MessageBox.Show(testo, titolo, MsgScegliTasti(tipodmd), MessageBoxIcon.Question)

  End Function

#End Region

#Region "Gestione errori"

  ''' <summary>
  ''' Error boxes without a caller title share the fixed caption Errore, the Error icon and a single
  ''' OK button.
  ''' </summary>
  Private Sub InviaErrore(ByVal testo As String, ByVal liv As Err.LivelloErrore)

    MessageBox.Show(testo, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)

  End Sub

  ''' <summary>
  ''' Same display as the two-argument form, but with the caller's caption in place of the fixed
  ''' one.
  ''' </summary>
  Private Sub InviaErrore(ByVal testo As String, ByVal titolo As String, ByVal liv As Err.LivelloErrore)

    MessageBox.Show(testo, titolo, MessageBoxButtons.OK, MessageBoxIcon.Error)

  End Sub

#End Region

  'IMsgAscoltatore

  Private Sub Messaggio(ByVal testo As String, ByVal tipo As MideVan.Msg.TipoMessaggio) Implements IMsgAscoltatore.Messaggio
    ' Without an explicit title, the message borrows Msg.TitoloPredefinito for its kind, so the
    ' caption still reflects what kind of message it is.
    InviaMessaggio(testo, Msg.TitoloPredefinito(tipo), tipo)
  End Sub

  Private Sub Messaggio(ByVal testo As String, ByVal titolo As String, ByVal tipo As MideVan.Msg.TipoMessaggio) Implements IMsgAscoltatore.Messaggio
    InviaMessaggio(testo, titolo, tipo)
  End Sub

  'IMsgDialogo

  Private Function Domanda(ByVal testo As String, ByVal tipodmd As MideVan.Msg.TipoDomanda) As MideVan.Msg.TipoRisposta Implements IMsgDialogo.Domanda
    ' Fills in the default title for the question kind and delegates to the three-argument
    ' overload, so both paths share one button and answer mapping.
    Return Domanda(testo, Msg.TitoloPredefinito(tipodmd), tipodmd)
  End Function

  Private Function Domanda(ByVal testo As String, ByVal titolo As String, ByVal tipodmd As MideVan.Msg.TipoDomanda) As MideVan.Msg.TipoRisposta Implements IMsgDialogo.Domanda
    ' Shows the box, then maps the click to TipoRisposta. For example, a SiNo question answered No
    ' gives DialogResult.No, which becomes Negativa.
    Return MsgScegliRisultato(InviaDomanda(testo, titolo, tipodmd))
  End Function

  'IErrAscoltatore

  Private m_ner As Integer = 0

  ''' <summary>
  ''' Counts error calls since construction or the last AzzeraErrori. Messages and questions are
  ''' never counted.
  ''' </summary>
  Private ReadOnly Property NumeroErrori() As Integer Implements MideVan.IErrAscoltatore.NumeroErrori
    Get
      Return m_ner
    End Get
  End Property

  Private Sub AzzeraErrori() Implements MideVan.IErrAscoltatore.AzzeraErrori
    m_ner = 0
  End Sub

  Private Sub Errore(ByVal testo As String, Optional ByVal liv As MideVan.Err.LivelloErrore = MideVan.Err.LivelloErrore.Normale) Implements MideVan.IErrAscoltatore.Errore
    ' The counter rises before the modal box appears, so it already includes this error while the
    ' user is still reading it.
    m_ner += 1
    InviaErrore(testo, liv)
  End Sub

  Private Sub Errore(ByVal testo As String, ByVal titolo As String, ByVal liv As MideVan.Err.LivelloErrore) Implements MideVan.IErrAscoltatore.Errore
    m_ner += 1
    InviaErrore(testo, titolo, liv)
  End Sub

  'IErrAscoltatoreEsteso

  Private Sub ErroreIndiceInadatto(ByVal i As Integer, ByVal liv As MideVan.Err.LivelloErrore) Implements MideVan.IErrAscoltatoreEsteso.ErroreIndiceInadatto
    m_ner += 1
    ' Index errors take their wording from Err.StringaErrIndiceInadatto and then follow the same
    ' count-then-show path as Errore.
    InviaErrore(Err.StringaErrIndiceInadatto(i), liv)
  End Sub

  Private Sub ErroreIndiceInadatto(ByVal i As Integer, ByVal titolo As String, ByVal liv As MideVan.Err.LivelloErrore) Implements MideVan.IErrAscoltatoreEsteso.ErroreIndiceInadatto
    m_ner += 1
    InviaErrore(Err.StringaErrIndiceInadatto(i), titolo, liv)
  End Sub

  Private Sub ErroreNumeroInadatto(ByVal v As Double, ByVal g As MideVan.UMisGrandezza, ByVal liv As MideVan.Err.LivelloErrore) Implements MideVan.IErrAscoltatoreEsteso.ErroreNumeroInadatto
    m_ner += 1
    ' Number errors build their text from the value and its quantity through
    ' Err.StringaErrNumeroInadatto before being counted and shown.
    InviaErrore(Err.StringaErrNumeroInadatto(v, g), liv)
  End Sub

  Private Sub ErroreNumeroInadatto(ByVal v As Double, ByVal g As MideVan.UMisGrandezza, ByVal titolo As String, ByVal liv As MideVan.Err.LivelloErrore) Implements MideVan.IErrAscoltatoreEsteso.ErroreNumeroInadatto
    m_ner += 1
    InviaErrore(Err.StringaErrNumeroInadatto(v, g), titolo, liv)
  End Sub

  Private Sub ErroreNumeroOltreLimiteInf(ByVal v As Double, ByVal vmin As Double, ByVal g As MideVan.UMisGrandezza, ByVal liv As MideVan.Err.LivelloErrore) Implements MideVan.IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteInf
    m_ner += 1
    InviaErrore(Err.StringaErrNumeroOltreLimiteInf(v, vmin, g), liv)
  End Sub

  Private Sub ErroreNumeroOltreLimiteInf(ByVal v As Double, ByVal vmin As Double, ByVal g As MideVan.UMisGrandezza, ByVal titolo As String, ByVal liv As MideVan.Err.LivelloErrore) Implements MideVan.IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteInf
    m_ner += 1
    InviaErrore(Err.StringaErrNumeroOltreLimiteInf(v, vmin, g), titolo, liv)
  End Sub

  ''' <summary>
  ''' The overloads taking msg hand the caller's text to the Err string builder as an extra
  ''' argument. The liv default of Normale lets callers omit the level.
  ''' </summary>
  Private Sub ErroreNumeroOltreLimiteInf(ByVal msg As String, ByVal v As Double, ByVal vmin As Double, ByVal g As MideVan.UMisGrandezza, Optional ByVal liv As MideVan.Err.LivelloErrore = MideVan.Err.LivelloErrore.Normale) Implements MideVan.IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteInf
    m_ner += 1
    InviaErrore(Err.StringaErrNumeroOltreLimiteInf(v, vmin, g, msg), liv)
  End Sub

  Private Sub ErroreNumeroOltreLimiteInf(ByVal msg As String, ByVal v As Double, ByVal vmin As Double, ByVal g As MideVan.UMisGrandezza, ByVal titolo As String, ByVal liv As MideVan.Err.LivelloErrore) Implements MideVan.IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteInf
    m_ner += 1
    InviaErrore(Err.StringaErrNumeroOltreLimiteInf(v, vmin, g, msg), titolo, liv)
  End Sub

  ''' <summary>
  ''' Upper-limit errors pass the offending value, the maximum and the quantity to the Err builder;
  ''' the counting and display are the same as for the lower limit.
  ''' </summary>
  Private Sub ErroreNumeroOltreLimiteSup(ByVal v As Double, ByVal vmax As Double, ByVal g As MideVan.UMisGrandezza, ByVal liv As MideVan.Err.LivelloErrore) Implements MideVan.IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteSup
    m_ner += 1
    InviaErrore(Err.StringaErrNumeroOltreLimiteSup(v, vmax, g), liv)
  End Sub

  Private Sub ErroreNumeroOltreLimiteSup(ByVal v As Double, ByVal vmax As Double, ByVal g As MideVan.UMisGrandezza, ByVal titolo As String, ByVal liv As MideVan.Err.LivelloErrore) Implements MideVan.IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteSup
    m_ner += 1
    InviaErrore(Err.StringaErrNumeroOltreLimiteSup(v, vmax, g), titolo, liv)
  End Sub

  Private Sub ErroreNumeroOltreLimiteSup(ByVal msg As String, ByVal v As Double, ByVal vmax As Double, ByVal g As MideVan.UMisGrandezza, ByVal liv As MideVan.Err.LivelloErrore) Implements MideVan.IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteSup
    m_ner += 1
    InviaErrore(Err.StringaErrNumeroOltreLimiteSup(v, vmax, g, msg), liv)
  End Sub

  Private Sub ErroreNumeroOltreLimiteSup(ByVal msg As String, ByVal v As Double, ByVal vmax As Double, ByVal g As MideVan.UMisGrandezza, ByVal titolo As String, ByVal liv As MideVan.Err.LivelloErrore) Implements MideVan.IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteSup
    m_ner += 1
    InviaErrore(Err.StringaErrNumeroOltreLimiteSup(v, vmax, g, msg), titolo, liv)
  End Sub

  ''' <summary>
  ''' Range errors pass both limits to the Err builder so the text can show the whole allowed
  ''' interval.
  ''' </summary>
  Private Sub ErroreNumeroOltreLimiti(ByVal v As Double, ByVal vmin As Double, ByVal vmax As Double, ByVal g As MideVan.UMisGrandezza, ByVal liv As MideVan.Err.LivelloErrore) Implements MideVan.IErrAscoltatoreEsteso.ErroreNumeroOltreLimiti
    m_ner += 1
    InviaErrore(Err.StringaErrNumeroOltreLimiti(v, vmin, vmax, g), liv)
  End Sub

  Private Sub ErroreNumeroOltreLimiti(ByVal v As Double, ByVal vmin As Double, ByVal vmax As Double, ByVal g As MideVan.UMisGrandezza, ByVal titolo As String, ByVal liv As MideVan.Err.LivelloErrore) Implements MideVan.IErrAscoltatoreEsteso.ErroreNumeroOltreLimiti
    m_ner += 1
    InviaErrore(Err.StringaErrNumeroOltreLimiti(v, vmin, vmax, g), titolo, liv)
  End Sub

  Private Sub ErroreNumeroOltreLimiti(ByVal msg As String, ByVal v As Double, ByVal vmin As Double, ByVal vmax As Double, ByVal g As MideVan.UMisGrandezza, Optional ByVal liv As MideVan.Err.LivelloErrore = MideVan.Err.LivelloErrore.Normale) Implements MideVan.IErrAscoltatoreEsteso.ErroreNumeroOltreLimiti
    m_ner += 1
    InviaErrore(Err.StringaErrNumeroOltreLimiti(v, vmin, vmax, g, msg), liv)
  End Sub

  Private Sub ErroreNumeroOltreLimiti(ByVal msg As String, ByVal v As Double, ByVal vmin As Double, ByVal vmax As Double, ByVal g As MideVan.UMisGrandezza, ByVal titolo As String, ByVal liv As MideVan.Err.LivelloErrore) Implements MideVan.IErrAscoltatoreEsteso.ErroreNumeroOltreLimiti
    m_ner += 1
    InviaErrore(Err.StringaErrNumeroOltreLimiti(v, vmin, vmax, g, msg), titolo, liv)
  End Sub

  ''' <summary>
  ''' Text errors pass the rejected string to Err.StringaErrTestoInadatto and are counted like every
  ''' other error.
  ''' </summary>
  Private Sub ErroreTestoInadatto(ByVal s As String, ByVal liv As MideVan.Err.LivelloErrore) Implements MideVan.IErrAscoltatoreEsteso.ErroreTestoInadatto
    m_ner += 1
    InviaErrore(Err.StringaErrTestoInadatto(s), liv)
  End Sub

  Private Sub ErroreTestoInadatto(ByVal s As String, ByVal titolo As String, ByVal liv As MideVan.Err.LivelloErrore) Implements MideVan.IErrAscoltatoreEsteso.ErroreTestoInadatto
    m_ner += 1
    InviaErrore(Err.StringaErrTestoInadatto(s), titolo, liv)
  End Sub

End Class
