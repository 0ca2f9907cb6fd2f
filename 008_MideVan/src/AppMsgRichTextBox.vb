' Writes messages and error reports into a Windows Forms RichTextBox as a running log, colouring
' each entry by its message kind. Every entry point ends in InviaMessaggio. That method appends a
' separator, an optional title line and the body, and it selects each freshly appended run so that
' FormattaTitolo and FormattaTesto style only that run. Errors are always logged as the Errore
' kind. Only the interface error members raise the m_ner counter; the public InviaMessaggio and
' InviaErrore write without counting. Nothing is written while no box is attached.
Imports System.ComponentModel

Public Class AppMsgRichTextBox
  Inherits System.ComponentModel.Component
  Implements IMsgAscoltatore, IErrAscoltatoreEsteso

#Region " Codice generato da Progettazione Componenti "

  <System.Diagnostics.DebuggerNonUserCode()> _
  Public Sub New(ByVal Container As System.ComponentModel.IContainer)
    MyClass.New()
    Container.Add(Me)
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Public Sub New()
    MyBase.New()
    InitializeComponent()
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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

  Private m_rtb As RichTextBox = Nothing

  <Category("MideVan"), Description("RichTextBox a cui inviare il testo."), DefaultValue(GetType(RichTextBox), Nothing)> Public Property MsgRichTextBox() As RichTextBox
    Get
      Return m_rtb
    End Get
    Set(ByVal Value As RichTextBox)
      ' The box is neither cleared nor styled on assignment; entries simply start appending after
      ' whatever text it already holds.
      m_rtb = Value
    End Set
  End Property

  ''' <summary>
  ''' True puts a blank line between entries and False only a line break. The value is read on every
  ''' append, so changing it affects only later entries.
  ''' </summary>
  Private m_sep As Boolean = True

  <Category("MideVan"), Description("Separa i messaggi con una riga vuota?"), DefaultValue(True)> Public Property MsgUsaRigaSeparazione() As Boolean
    Get
      Return m_sep
    End Get
    Set(ByVal Value As Boolean)
      m_sep = Value
    End Set
  End Property

  Public Sub InviaMessaggio(ByVal testo As String, ByVal tipo As Msg.TipoMessaggio)
    ' An empty title means no title line is written, so the entry consists of its body alone.
    InviaMessaggio(testo, String.Empty, tipo)
  End Sub

  Public Sub InviaMessaggio(ByVal testo As String, ByVal titolo As String, ByVal tipo As Msg.TipoMessaggio)

    If m_rtb Is Nothing Then
      Exit Sub
    End If

    ' The separator goes only before entries after the first, so an empty box never starts with
    ' blank lines.
    If m_rtb.TextLength > 0 Then
      If m_sep Then
        m_rtb.AppendText(Environment.NewLine & Environment.NewLine)
      Else
        m_rtb.AppendText(Environment.NewLine)
      End If
    End If


    ' In Visual Basic a Nothing title compares equal to String.Empty, so a missing title also
    ' skips this block.
    If titolo <> String.Empty Then
      ' The caret is moved to the end, the title is appended, and the just-appended run is
      ' reselected by counting back its length. For example, on an empty box the title Nota leaves
      ' TextLength at 4, so the selection becomes start 0, length 4.
      m_rtb.SelectionStart = m_rtb.TextLength
      m_rtb.SelectionLength = 0
      m_rtb.AppendText(titolo)
      m_rtb.SelectionStart = m_rtb.TextLength - titolo.Length
      m_rtb.SelectionLength = titolo.Length

      FormattaTitolo(tipo)

      ' The line break is appended after the formatting, so it is not part of the styled run, and
      ' the body starts on its own line.
      m_rtb.AppendText(Environment.NewLine)
    End If

    ' The body uses the same append-then-reselect steps as the title, so only the body run
    ' receives the font reset and the colour.
    m_rtb.SelectionStart = m_rtb.TextLength
    m_rtb.SelectionLength = 0
    m_rtb.AppendText(testo)
    m_rtb.SelectionStart = m_rtb.TextLength - testo.Length
    m_rtb.SelectionLength = testo.Length
    ' The body takes the box's font, so it does not carry over the title weight.
    m_rtb.SelectionFont = m_rtb.Font

    ' The body takes the same colour scheme as the title, so only the font weight tells the two
    ' apart.
    FormattaTesto(tipo)

  End Sub

  Public Sub InviaErrore(ByVal testo As String, ByVal liv As Err.LivelloErrore)
    ' Errors are logged as the Errore kind, so they come out red; without a title the entry is
    ' body only.
    InviaMessaggio(testo, String.Empty, Msg.TipoMessaggio.Errore)
  End Sub

  Public Sub InviaErrore(ByVal testo As String, ByVal titolo As String, ByVal liv As Err.LivelloErrore)
    InviaMessaggio(testo, titolo, Msg.TipoMessaggio.Errore)
  End Sub

  ''' <summary>
  ''' Styles the currently selected title run. The title weight is the opposite of the box's own
  ''' font: a regular box gets a bold title and a bold box a regular one, so titles always stand
  ''' out. SelectionFont is Nothing when the selection mixes fonts, and in that case only the colour
  ''' is set.
  ''' </summary>
  Private Sub FormattaTitolo(ByVal tipo As Msg.TipoMessaggio)

    If m_rtb Is Nothing Then
      Exit Sub
    End If

    If Not m_rtb.SelectionFont Is Nothing Then
      With m_rtb.Font
        Dim st As FontStyle
        If .Bold Then
          st = FontStyle.Regular
        Else
          st = FontStyle.Bold
        End If
        m_rtb.SelectionFont = New Font(.FontFamily, .Size, st)
      End With
    End If

    ' Avviso is dark violet, Errore red and Esclamazione blue. Informazione, Nessuno and any other
    ' kind keep the system window-text colour.
    Select Case tipo
      Case Msg.TipoMessaggio.Avviso
        m_rtb.SelectionColor = Color.DarkViolet

      Case Msg.TipoMessaggio.Errore
        m_rtb.SelectionColor = Color.Red

      Case Msg.TipoMessaggio.Esclamazione
        m_rtb.SelectionColor = Color.Blue

      Case Else
        m_rtb.SelectionColor = SystemColors.WindowText
    End Select

  End Sub

  ''' <summary>
  ''' Applies only colour to the selected body run; InviaMessaggio has already reset that run's
  ''' font.
  ''' </summary>
  Private Sub FormattaTesto(ByVal tipo As Msg.TipoMessaggio)

    If m_rtb Is Nothing Then
      Exit Sub
    End If

    Select Case tipo
      Case Msg.TipoMessaggio.Avviso
        m_rtb.SelectionColor = Color.DarkViolet

      Case Msg.TipoMessaggio.Errore
        m_rtb.SelectionColor = Color.Red

      Case Msg.TipoMessaggio.Esclamazione
        m_rtb.SelectionColor = Color.Blue

      Case Else
        m_rtb.SelectionColor = SystemColors.WindowText
    End Select

  End Sub

  'IMsgAscoltatore

  Private Sub Messaggio(ByVal testo As String, ByVal tipo As MideVan.Msg.TipoMessaggio) Implements IMsgAscoltatore.Messaggio
    ' Interface messages without a title get no title line here, whereas the message-box listener
    ' fills in a default caption.
    InviaMessaggio(testo, String.Empty, tipo)
  End Sub

  Private Sub Messaggio(ByVal testo As String, ByVal titolo As String, ByVal tipo As MideVan.Msg.TipoMessaggio) Implements IMsgAscoltatore.Messaggio
    InviaMessaggio(testo, titolo, tipo)
  End Sub

  'IErrAscoltatore

  Private m_ner As Integer = 0

  ''' <summary>
  ''' Counts interface error calls since construction or the last AzzeraErrori.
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
    ' The error is counted before writing, and it is counted even when no box is attached, because
    ' only InviaMessaggio checks for the box and returns early.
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
    ' Index, number and text errors take their wording from the matching Err.StringaErr* builder,
    ' then follow the same count-then-write path as Errore.
    InviaErrore(Err.StringaErrIndiceInadatto(i), liv)
  End Sub

  Private Sub ErroreIndiceInadatto(ByVal i As Integer, ByVal titolo As String, ByVal liv As MideVan.Err.LivelloErrore) Implements MideVan.IErrAscoltatoreEsteso.ErroreIndiceInadatto
    m_ner += 1
    InviaErrore(Err.StringaErrIndiceInadatto(i), titolo, liv)
  End Sub

  Private Sub ErroreNumeroInadatto(ByVal v As Double, ByVal g As MideVan.UMisGrandezza, ByVal liv As MideVan.Err.LivelloErrore) Implements MideVan.IErrAscoltatoreEsteso.ErroreNumeroInadatto
    m_ner += 1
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
  ''' The msg overloads hand the caller's text to the Err builder as an extra argument, and liv
  ''' defaults to Normale when omitted.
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
  ''' Upper-limit errors pass the value, the maximum and the quantity to the Err builder and are
  ''' logged as red Errore entries.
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
  ''' Range errors pass both limits, so the logged text can name the whole allowed interval.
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
