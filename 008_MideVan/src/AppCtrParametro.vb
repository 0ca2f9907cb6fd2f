Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms


''' <summary>
''' Base row for one parameter: the editor box c_pan on the left, the clickable ID link, and the
''' description across the remaining width. Derived editors place their control inside c_pan and
''' override CtrAggiorna, CtrImposta and CtrAltezzaIdeale.
''' </summary>
Public Class AppCtrParametro

#Region " Costruttore "

    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere qualsiasi codice di inizializzazione dopo la chiamata a InitializeComponent()
        m_par = Nothing
        ' m_eventoff is True while the control writes values into its own child editors, so
        ' derived change handlers can ignore those changes and write back only user edits.
        m_eventoff = False
    End Sub

#End Region

#Region " Dichiarazione degli Eventi del Controllo "

    ' Evento ISParClickID
    Friend Event ISParClickID(ByVal sender As Object, ByVal e As EventArgs)
    ' Evento ISParEnterID
    Friend Event ISParEnterID(ByVal sender As Object, ByVal e As EventArgs)
    ' Evento ISParLeaveID
    Friend Event ISParLeaveID(ByVal sender As Object, ByVal e As EventArgs)

#End Region

#Region " Dichiarazione dei Membri della form "

    Private m_par As PrmParametro				' collegamento al parametro
    Protected Friend m_eventoff As Boolean      ' controllo apertura evento

#End Region

#Region " Proprietà "

    ' Riferimento al Parametro da gestire
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Friend Property Parametro() As PrmParametro
        Get
            Return m_par
        End Get
        Set(ByVal value As PrmParametro)
            ' Reference comparison: assigning the same parameter again does not refresh the row.
            If (Not m_par Is value) Then
                m_par = value
                Me.CtrAggiorna()
            End If
        End Set
    End Property

    ' Descrizione del Parametro
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Friend ReadOnly Property ParDescrizione() As String
        Get
            ' With no parameter bound, these read-only properties return an empty string or False
            ' rather than reading m_par.
            If m_par Is Nothing Then
                Return String.Empty
            Else
                Return m_par.Descrizione
            End If
        End Get
    End Property

    ' Id Estesa del Parametro
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Friend ReadOnly Property ParIdEstesa() As String
        Get
            If m_par Is Nothing Then
                Return String.Empty
            Else
                Return m_par.IdEstesa
            End If
        End Get
    End Property

    ' Flag che indica se il Parametro e' convalidato
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Friend ReadOnly Property ParConvalidato() As Boolean
        Get
            If m_par Is Nothing Then
                Return False
            Else
                ' True when a validation object is attached to the parameter, not when the current
                ' value passes it.
                Return Not (m_par.Convalida Is Nothing)
            End If
        End Get
    End Property

    ' Descrizione della Convalida, se esiste
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Friend ReadOnly Property ParDescrizioneConvalida() As String
        Get
            If m_par Is Nothing OrElse m_par.Convalida Is Nothing Then
                Return String.Empty
            Else
                Return m_par.Convalida.Descrizione
            End If
        End Get
    End Property

    ' Descrizione del Valore di Default
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Friend ReadOnly Property ParDescrizioneDefault() As String
        Get
            If m_par Is Nothing Then
                Return String.Empty
            Else
                Return m_par.DescrizioneDefault
            End If
        End Get
    End Property

#End Region

#Region " Metodi "

    ''' <summary>
    ''' Resets the bound parameter to its default and redraws the editor; does nothing when no
    ''' parameter is bound.
    ''' </summary>
    Friend Sub ParReimpostaValore()
        If Not m_par Is Nothing Then
            m_par.ReimpostaValore()
            Me.CtrAggiorna()
        End If
    End Sub
    ''' <summary>
    ''' The conventions are applied before the refresh, so the redrawn value already uses them.
    ''' </summary>
    Friend Sub ParImpostaConvenzioni(ByVal c As UMisConvenzioni)
        Me.CtrImposta(c)
        Me.CtrAggiorna()
    End Sub

    ' Aggiorna il controllo Base
    Protected Overridable Sub CtrAggiorna()
        ' Derived overrides call this first and then set and clear the flag again themselves.
        m_eventoff = True
        If m_par Is Nothing Then Exit Sub
        c_id.Text = m_par.Id
        ' The link area covers the whole ID text, so a click anywhere on it raises LinkClicked;
        ' the length is read from Text, which must be set first.
        c_id.LinkArea = New LinkArea(0, c_id.Text.Length)
        m_eventoff = False
    End Sub
    ' Imposta le convenzioni sul controllo Base
    Protected Overridable Sub CtrImposta(ByVal c As UMisConvenzioni)
    End Sub

    ' Assegna le dimensioni ideali dei controlli figli
    Private Sub CtrRidimensiona()
        ' Two passes: when the control's own height must change, SetClientSizeCore resizes it,
        ' Resize fires again and this method re-enters; the child bounds are set on that later
        ' pass.
        Dim old As Int32 = Me.CtrAltezzaIdeale

        Dim dimPan As Size ' dimensione
        Dim larg As Int32 ' larghezza

        ' dimensiona la scatola
        dimPan = c_pan.ClientSize
        ' The box's client height follows the editor's ideal height; in the base class that is the
        ' box's own client height, so nothing changes.
        If dimPan.Height <> old Then
            dimPan.Height = old
            c_pan.ClientSize = dimPan
        End If

        ' adegua l'altezza alla scatola
        old = c_pan.Height
        ' The row height matches c_pan.Height, which includes the box border, not its client
        ' height.
        If Me.ClientSize.Height <> old Then
            Me.SetClientSizeCore(Me.ClientSize.Width, old)
            Exit Sub
        End If

        Dim pId, pLnk, pDes As Point ' posizione del Label, del Link e della Descrizione
        Dim sId, sLnk, sDes As Size ' dimensione del Label, del Link e della Descrizione

        pId = New Point(0, 0)
        ' Fixed columns: editor box 120 px at x=0, ID link 40 px at x=120.
        sId = New Size(120, old)
        pLnk = New Point(pId.X + sId.Width, 0)
        sLnk = New Size(40, old)

        ' calcola larghezza della descrizione        
        larg = Math.Max(10, Me.ClientSize.Width - sLnk.Width - sId.Width)

        ' The description starts at x=160 and takes the rest, at least 10 px; e.g. a width of 380
        ' gives 380-40-120 = 220 px.
        pDes = New Point(pLnk.X + sLnk.Width, 0)
        sDes = New Size(larg, old)

        ' ridimensiona il label dell'ID
        If Not (pId.Equals(c_pan.Location)) Then c_pan.Location = pId
        ' Bounds are assigned only when they differ, so an unchanged layout moves and resizes
        ' nothing.
        If Not (sId.Equals(c_pan.Size)) Then c_pan.Size = sId
        ' ridimensiona il link dell'ID
        If Not (pLnk.Equals(c_id.Location)) Then c_id.Location = pLnk
        If Not (sLnk.Equals(c_id.Size)) Then c_id.Size = sLnk
        ' ridimensiona la descrizione sulla destra
        If Not (pDes.Equals(c_des.Location)) Then c_des.Location = pDes
        If Not (sDes.Equals(c_des.Size)) Then c_des.Size = sDes
    End Sub
    ' Restituisce l'altezza ideale per il controllo
    Protected Overridable Function CtrAltezzaIdeale() As Int32
        ' restituisce l'altezza della scatola
        Return c_pan.ClientSize.Height
    End Function

    ' Gestione evento di Resize
    Private Sub AppCtrParametro_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' ridimensiona
        Me.CtrRidimensiona()
    End Sub

    ' Gestione evento di click sull'id
    Private Sub c_id_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles c_id.LinkClicked
        ' segnala l'evento click sul parametro
        Me.SegnalaParClickID()
    End Sub

    ' Gestione evento MouseHover
    Private Sub c_id_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_id.MouseHover
        ' segnala evento MouseHover
        Me.SegnalaParEnterID()
    End Sub

    ' Gestione evento di MouseLeave
    Private Sub c_id_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_id.MouseLeave
        ' Segnala l'evento MouseLeave
        Me.SegnalaParLeaveID()
    End Sub

    ' Segnala l'evento ParClickID
    Private Sub SegnalaParClickID()
        ' The sender passed to handlers is always this row, not the LinkLabel; an exception in one
        ' handler stops the remaining ones and propagates out of the click.
        If Me.ISParClickIDEvent Is Nothing Then Exit Sub

        Dim e As EventArgs
        Dim del As ISParClickIDEventHandler

        e = EventArgs.Empty

        For Each del In Me.ISParClickIDEvent.GetInvocationList
            del.Invoke(Me, e)
        Next
    End Sub
    ' Segnala l'evento ParEnterID
    Private Sub SegnalaParEnterID()
        ' Raised on MouseHover, so it fires only after the pointer rests on the ID, not on entry.
        If Me.ISParEnterIDEvent Is Nothing Then Exit Sub

        Dim e As EventArgs
        Dim del As ISParEnterIDEventHandler

        e = EventArgs.Empty

        For Each del In Me.ISParEnterIDEvent.GetInvocationList
            del.Invoke(Me, e)
        Next
    End Sub
    ' Segnala l'evento ParLeaveID
    Private Sub SegnalaParLeaveID()
        If Me.ISParLeaveIDEvent Is Nothing Then Exit Sub

        Dim e As EventArgs
        Dim del As ISParLeaveIDEventHandler

        e = EventArgs.Empty

        For Each del In Me.ISParLeaveIDEvent.GetInvocationList
            del.Invoke(Me, e)
        Next
    End Sub

#End Region

End Class
