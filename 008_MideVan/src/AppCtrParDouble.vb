' Edits a floating-point parameter in a text box, and adds a unit-symbol label only when the
' parameter has a dimension. CtrAggiorna rebuilds, lays out and fills the controls, showing the
' stored base-unit value in the unit selected by m_ium. Each keystroke converts the typed number
' back and writes it to the parameter. The inherited m_eventoff flag is raised while the control
' fills itself, so the handlers ignore the changes it makes on its own.
Imports System.Windows.Forms

Public Class AppCtrParDouble
    Inherits AppCtrParametro

    '*****************************************************************************
    ' Sviluppo dei membri privati
    '*****************************************************************************
    Private c_txt As TextBox
    Private c_lab As Label
    ''' <summary>
    ''' Unit index set by CtrImposta, 0 when there are no conventions or no tipologia; every UMis
    ''' conversion in this class uses it.
    ''' </summary>
    Private m_ium As Integer

    ''' <summary>
    ''' CtrCrea must run before CtrRidimensiona, which sizes the c_txt that only CtrCrea builds.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        c_txt = Nothing
        c_lab = Nothing
        m_ium = 0
        CtrCrea()
        CtrRidimensiona()
        CtrAggiorna()
    End Sub

    '*****************************************************************************
    ' Gestori dei membri privati
    '*****************************************************************************
    Private Function RecuperaDimensione() As UMis.Dimensione
        Dim ppp As PrmParDouble = Me.Parametro
        If ppp Is Nothing Then
            Return UMis.Dimensione.Nessuna
        Else
            Return ppp.Dimensione
        End If
    End Function
    Private Function RecuperaTipologia() As UMisConvenzioni.Tipologia
        Dim ppp As PrmParDouble = Me.Parametro
        If ppp Is Nothing Then
            Return UMisConvenzioni.Tipologia.Nessuna
        Else
            Return ppp.Tipologia
        End If
    End Function
    Private Function RecuperaValore() As Double
        Return Convert.ToDouble(Me.Parametro.ValoreParametro)
    End Function
    ''' <summary>
    ''' Double.Parse follows the current culture and throws on empty or malformed text; the
    ''' exception reaches TextBox_TextChanged, so the parameter keeps its previous value.
    ''' </summary>
    Private Sub ImpostaValore(ByVal s As String)
        '*****************************************************************************
        ' Impostazione valore parametro
        '*****************************************************************************
        ' Tentativo di conversione stringa > OGGETTO (double)
        '*****************************************************************************
        Dim v As Double = Double.Parse(s)
        ' The number is taken as being in the m_ium unit and converted to the base unit before it
        ' is stored, the inverse of the display conversion in GeneraTestoValore.
        Dim d As UMis.Dimensione = RecuperaDimensione()
        '*****************************************************************************
        ' Recupero valore base in U.M. base
        '*****************************************************************************
        v = UMis.ValoreBaseDaIndice(v, d, UMis.TipoDimensione.Diretta, 1.0F, m_ium)
        '*****************************************************************************
        ' Impostazione OGGETTO (valore) come VALORE PARAMETRO
        '*****************************************************************************
        Me.Parametro.ValoreParametro = v
    End Sub
    ''' <summary>
    ''' No symbol, separator or rounding: the box holds the bare number and c_lab shows the symbol.
    ''' </summary>
    Private Function GeneraTestoValore() As String
        Dim v As Double = RecuperaValore()
        Dim d As UMis.Dimensione = RecuperaDimensione()
        Dim o As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        o.UsaSimbolo = False
        o.Separatore = String.Empty
        o.OpzioniNumero = UMis.OpzTestoNumero.Predefinito
        o.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        Return UMis.TestoMisuraDaIndice(v, d, UMis.TipoDimensione.Diretta, 1.0F, m_ium, o)
    End Function
    Private Function GeneraTestoUnita() As String
        Dim d As UMis.Dimensione = RecuperaDimensione()
        Return UMis.SimboloDaIndice(d, UMis.TipoDimensione.Diretta, 1.0F, m_ium)
    End Function

    '*****************************************************************************
    ' Gestione notifiche W.F.
    '*****************************************************************************
    Private Sub CtrCrea()
        ' Runs on every refresh, so the label follows the current parameter's dimension, while the
        ' text box is built once and its handlers are attached only once.
        Dim d As UMis.Dimensione = RecuperaDimensione()
        If d <> UMis.Dimensione.Nessuna Then
            If c_lab Is Nothing Then
                Me.c_pan.SuspendLayout()
                c_lab = New System.Windows.Forms.Label
                c_lab.Name = "c_lab"
                c_lab.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
                c_lab.AutoSize = False
                c_lab.TextAlign = System.Drawing.ContentAlignment.MiddleRight
                Me.c_pan.Controls.Add(c_lab)
                Me.c_pan.ResumeLayout(False)
            End If
        Else
            If c_lab IsNot Nothing Then
                Me.c_pan.SuspendLayout()
                Me.Controls.Remove(c_lab)
                c_lab.Dispose()
                Me.c_pan.ResumeLayout(False)
            End If
            c_lab = Nothing
        End If
        If c_txt Is Nothing Then
            Me.c_pan.SuspendLayout()
            c_txt = New System.Windows.Forms.TextBox
            c_txt.Name = "c_txt"
            AddHandler c_txt.TextChanged, AddressOf TextBox_TextChanged
            AddHandler c_txt.Leave, AddressOf TextBox_Leave
            Me.c_pan.Controls.Add(c_txt)
            Me.c_pan.ResumeLayout(False)
        End If
    End Sub
    ''' <summary>
    ''' The label is the measured symbol width plus 2, capped at two thirds of the panel, and sits
    ''' flush right; the text box takes the remaining width. With a 150-pixel panel and a symbol
    ''' 17.3 wide, the label is 20 wide at x 130 and the box is 130 wide; a 120-wide symbol is
    ''' capped at 100.
    ''' </summary>
    Private Sub CtrRidimensiona()
        If c_lab IsNot Nothing Then
            Dim myGraphics As Drawing.Graphics = c_lab.CreateGraphics
            Dim w As Integer = CInt(Math.Ceiling(CDbl(myGraphics.MeasureString(GeneraTestoUnita(), c_lab.Font).Width)))
            myGraphics.Dispose()
            c_lab.Size = New Drawing.Size(Math.Min(2 * c_pan.Width \ 3, w + 2), 20)
            c_lab.Location = New Drawing.Point(c_pan.Width - c_lab.Width, 0)
            c_txt.Size = New Drawing.Size(c_pan.Width - c_lab.Width, 20)
        Else
            c_txt.Size = New Drawing.Size(c_pan.Width, 20)
        End If
        c_txt.Location = New Drawing.Point(0, 0)
    End Sub
    ''' <summary>
    ''' Resetting ForeColor clears the red left by a failed parse. With no parameter the fields are
    ''' emptied and input is disabled.
    ''' </summary>
    Protected Overrides Sub CtrAggiorna()
        MyBase.CtrAggiorna()
        m_eventoff = True
        CtrCrea()
        CtrRidimensiona()
        c_txt.ForeColor = Me.ForeColor
        If Parametro IsNot Nothing Then
            If c_lab IsNot Nothing Then c_lab.Text = GeneraTestoUnita()
            c_des.Text = Parametro.Descrizione
            c_txt.Text = GeneraTestoValore()
            c_txt.SelectAll()
            c_txt.Enabled = True
        Else
            If c_lab IsNot Nothing Then c_lab.Text = String.Empty
            c_txt.Text = String.Empty
            c_txt.Enabled = False
        End If
        m_eventoff = False
    End Sub
    ''' <summary>
    ''' Only sets the index; the texts pick up the new unit at the next CtrAggiorna.
    ''' </summary>
    Protected Overrides Sub CtrImposta(ByVal c As UMisConvenzioni)
        Dim t As UMisConvenzioni.Tipologia = RecuperaTipologia()
        If c Is Nothing OrElse t = UMisConvenzioni.Tipologia.Nessuna Then
            m_ium = 0
        Else
            m_ium = c.IndiceTipologia(t)
        End If
    End Sub
    Protected Overrides Function CtrAltezzaIdeale() As Integer
        If c_txt Is Nothing Then
            Return c_pan.Height
        Else
            Return c_txt.Height
        End If
    End Function

    ''' <summary>
    ''' A parse or conversion failure shows its message in c_des and turns the text red; the next
    ''' valid keystroke restores both the description and the colour.
    ''' </summary>
    Private Sub TextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        If m_eventoff Then Return
        c_des.Text = Parametro.Descrizione
        Try
            ' Tentativo di conversione stringa > OGGETTO (double)
            Dim s As String = DirectCast(sender, TextBox).Text
            ImpostaValore(s)
            c_txt.ForeColor = Me.ForeColor
        Catch ex As Exception
            c_des.Text = ex.Message
            c_txt.ForeColor = Drawing.Color.Red
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilding from the stored value makes invalid text revert to the last valid number.
    ''' </summary>
    Private Sub TextBox_Leave(ByVal sender As Object, ByVal e As EventArgs)
        If m_eventoff Then Return
        CtrAggiorna()
    End Sub

End Class
