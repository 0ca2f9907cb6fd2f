''' <summary>
''' A popup form that shows a vertical list of tips, each a Label or a LinkLabel added in code,
''' sizes itself to fit them and raises ISClick with the index and text of the clicked tip. A tip's
''' index is its position in Me.Controls, so TipTesto, TipTipo and TipNumero count every child
''' control. Any change to the list resets the selection and calls CtrRidimensiona, which either
''' resizes the form or stacks the controls. A timer started in the constructor closes the form once
''' the mouse leaves it, and Esc also closes it; both set TipSelezionato to -1.
''' </summary>
Public Class FrmToolTipLink


#Region "Variabili e costruttore"
    ''' <summary>
    ''' Index of the clicked tip, or -1 when none; adding, clearing, Esc and the timer close all
    ''' reset it to -1.
    ''' </summary>
    Private m_ind As Integer

    Public Sub New()
        InitializeComponent()
        m_ind = -1
        ' Polling starts at once, so the form closes on the first tick if the mouse is not already
        ' over it.
        c_tmr.Start()
    End Sub
#End Region

#Region "Proprietà con parametri, evento e parte interna"

    Public Enum TipoControllo
        Indefinito
        CtrLabel
        CtrLinkLabel
    End Enum

    ' Classe argomenti evento
    Public Class ISClickEventArgs
        Inherits EventArgs
        Private m_ind As Integer
        Private m_txt As String

        Public Sub New()
            m_ind = -1
            m_txt = String.Empty
        End Sub

        Public Sub New(ByVal ind As Integer, ByVal txt As String)
            m_ind = ind
            m_txt = txt
        End Sub

        Public ReadOnly Property Indice() As Integer
            Get
                Indice = m_ind
            End Get
        End Property

        Public ReadOnly Property Testo() As String
            Get
                Testo = m_txt
            End Get
        End Property
    End Class

    ' definizione del delegato
    Public Delegate Sub ISClickEventHandler(ByVal sender As Object, ByVal e As ISClickEventArgs)

    ' Gestione dell'evento
    Public Event ISClick As ISClickEventHandler

    ' Indica qual è il tip selezionato; -1 se si è usciti dal form senza selezionarne alcuno
    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property TipSelezionato() As Integer
        Get
            TipSelezionato = m_ind
        End Get
    End Property

    ' Collezione interna di tips
    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Default Public Property TipTesto(ByVal i As Integer) As String
        Get
            ' i is the position in Controls, which follows the order of addition; an index outside
            ' the collection throws.
            Return Me.Controls(i).Text
        End Get
        Set(ByVal value As String)
            Me.Controls(i).Text = value
            ' With AutoSize on, new text can change the control's size, so the form is refitted.
            CtrRidimensiona()
        End Set
    End Property

    Public ReadOnly Property TipTipo(ByVal i As Integer) As TipoControllo
        Get
            ' LinkLabel inherits from Label, so it must be tested first or every link would report
            ' CtrLabel.
            If TypeOf Me.Controls(i) Is LinkLabel Then
                Return TipoControllo.CtrLinkLabel
            End If
            If TypeOf Me.Controls(i) Is Label Then
                Return TipoControllo.CtrLabel
            End If
            Return TipoControllo.Indefinito
        End Get
    End Property

    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property TipNumero() As Integer
        Get
            TipNumero = Me.Controls.Count
        End Get
    End Property
#End Region

#Region "Funzioni pubbliche"

    ' Aggiunge per tip un controllo Label in codice
    Public Sub TipAggiungiLabel(ByVal txt As String)
        Me.SuspendLayout()
        Dim c As New Label
        c.AutoSize = True
        c.Text = txt
        ' Plain labels report through Click, while links report through LinkClicked, so each type
        ' gets its own handler.
        AddHandler c.Click, AddressOf Control_Click
        Me.Controls.Add(c)
        Me.ResumeLayout(True)
        m_ind = -1
        CtrRidimensiona()
    End Sub

    ' Aggiunge per tip un controllo LinkLabel in codice
    Public Sub TipAggiungiLinkLabel(ByVal txt As String)
        Me.SuspendLayout()
        Dim c As New LinkLabel
        c.AutoSize = True
        c.Text = txt
        AddHandler c.LinkClicked, AddressOf Control_LinkClicked
        Me.Controls.Add(c)
        Me.ResumeLayout(True)
        m_ind = -1
        CtrRidimensiona()
    End Sub

    ' Svuota la collezione interna
    Public Sub TipSvuota()
        Me.SuspendLayout()
        ' Each control is unhooked from the same handler it was given when added, with LinkLabel
        ' tested before Label.
        For i As Integer = 0 To Me.Controls.Count - 1
            If TypeOf Me.Controls(i) Is LinkLabel Then
                Dim c As LinkLabel = Me.Controls(i)
                RemoveHandler c.LinkClicked, AddressOf Control_LinkClicked
            ElseIf TypeOf Me.Controls(i) Is Label Then
                Dim c As Label = Me.Controls(i)
                RemoveHandler c.Click, AddressOf Control_Click
            End If
        Next
        ' The controls are copied out before Clear so they can still be disposed after removal;
        ' with no controls the array is empty.
        Dim rimossi(Me.Controls.Count - 1) As Control
        Me.Controls.CopyTo(rimossi, 0)
        Me.Controls.Clear()
        For Each r As Control In rimossi
            r.Dispose()
        Next
        Me.ResumeLayout(True)
        m_ind = -1
        CtrRidimensiona()
    End Sub
#End Region

#Region "Funzioni private"

    ' Adatta al contenuto
    Private Sub CtrRidimensiona()
        ' Inizializza al minimo
        Dim ds As New Size(20, 60)

        ' Poi calcola in base al contenuto dei controlli
        If Me.Controls.Count > 0 Then
            ' Width is the widest control and height the sum of all heights: 80x15 and 120x20 give
            ' 120x35. With no controls the size stays 20x60.
            ds = Me.Controls(0).Size
            For i As Integer = 1 To Me.Controls.Count - 1
                Dim dp As Size = Me.Controls(i).Size
                ds = New Size(Math.Max(ds.Width, dp.Width), ds.Height + dp.Height)
            Next
        End If

        ' Adatta il form, se necessario altrimenti riposiziona i controlli
        If Not Me.ClientSize.Equals(ds) Then
            Me.SetClientSizeCore(ds.Width, ds.Height)
        ElseIf Me.Controls.Count > 0 Then
            Me.Controls(0).Location = New Point(0, 0)
            For i As Integer = 1 To Me.Controls.Count - 1
                ' Each control goes at x 0, directly under the previous one.
                Me.Controls(i).Location = New Point(0, Me.Controls(i - 1).Bottom)
            Next
        End If
    End Sub

    ' Verifica se il puntatore del mouse è all'interno del form esterno, con tolleranza specificata 
    Private Function CtrMouseInterno(ByVal dpix As Integer) As Boolean
        Dim p As Point = Windows.Forms.Control.MousePosition
        Dim r As Rectangle = Me.Bounds
        ' The tolerance is split between the two sides: 20 grows the rectangle by 10 pixels on
        ' each side.
        r.X -= dpix \ 2
        r.Y -= dpix \ 2
        r.Width += dpix
        r.Height += dpix
        Return r.Contains(p)
    End Function

    Private Sub SegnalaClick(ByVal c As Control)
        ' If c is not in the collection, IndexOf gives -1 and no event is raised.
        m_ind = Me.Controls.IndexOf(c)
        If m_ind < 0 Then Exit Sub
        If ISClickEvent Is Nothing Then Exit Sub
        Dim args As New ISClickEventArgs(m_ind, c.Text)
        Dim handler As ISClickEventHandler
        ' Every subscriber receives the same args object in turn; an exception from one handler
        ' stops the ones after it.
        For Each d As [Delegate] In ISClickEvent.GetInvocationList()
            handler = CType(d, ISClickEventHandler)
            handler.Invoke(Me, args)
        Next
    End Sub
#End Region

#Region "Gestione parti interne e segnalazione eventi"
    Protected Overrides Sub OnFontChanged(ByVal e As System.EventArgs)
        MyBase.OnFontChanged(e)
        CtrRidimensiona()
    End Sub

    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        ' Chr(27) is the Escape key.
        If e.KeyChar = Chr(27) Then
            e.Handled = True
            m_ind = -1
            Me.Close()
        End If
    End Sub

    Private Sub CtrGriStringheInfo_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        CtrRidimensiona()
    End Sub

    Private Sub Control_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If TypeOf sender Is Control Then
            SegnalaClick(CType(sender, Control))
        End If
    End Sub

    Private Sub Control_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        If TypeOf sender Is Control Then
            SegnalaClick(CType(sender, Control))
        End If
    End Sub

#End Region

#Region "Gestione tooltip"

    Private Sub c_tmr_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tmr.Tick
        ' The form closes with m_ind at -1 even after a click, so callers that need the clicked
        ' index must take it from ISClick.
        If Not CtrMouseInterno(20) Then
            c_tmr.Stop()
            m_ind = -1
            Me.Close()
        End If
    End Sub

#End Region
End Class
