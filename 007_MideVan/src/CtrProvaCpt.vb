' Presents a test object's instrument data in the child control c_cpt_ds and six per-row numeric
' series (Z, Qc, Fs, U1, U2, U3) in the grid c_cpt_dati, and writes user edits back into that
' object. CtrImposta lays out the grid columns once, and CtrAggiorna then refills both child
' controls from m_cpt whenever the object or the read-only flag changes. Grid edits pass two
' stages: ISGriTextChanging vetoes invalid values, and ISGriTextChanged copies the accepted value
' into m_cpt and raises ISDatoCambiato. The shared flag m_eventoff silences these handlers while
' the control itself is pushing data into its children.
Imports System.ComponentModel

<DefaultEvent("ISDatoCambiato")> _
Public Class CtrProvaCpt

    ''' <summary>
    ''' Events are suppressed during InitializeComponent and CtrImposta, so grid notifications
    ''' raised during setup never reach m_cpt. The control starts read-only with no object, so the
    ''' first refresh leaves both child controls disabled and the grid empty.
    ''' </summary>
    Public Sub New()
        If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then FlightControl.LaunchStatusCheck(Me.GetType, Me, True)
        m_eventoff = True
        Me.InitializeComponent()
        m_oi_ro = True
        m_cpt = Nothing
        Me.CtrImposta()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Raised only for user-originated changes: an accepted grid edit after it has been stored in
    ''' m_cpt, or a change reported by c_cpt_ds. The CptProva and CptReadOnly setters never raise
    ''' it.
    ''' </summary>
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' While True, every child-control handler in this class exits at once; it is set around each
    ''' programmatic refresh.
    ''' </summary>
    Private m_eventoff As Boolean
    ''' <summary>
    ''' When True, the grid is locked and every edit is rejected in ISGriTextChanging; it backs
    ''' CptReadOnly.
    ''' </summary>
    Private m_oi_ro As Boolean
    ''' <summary>
    ''' The object being displayed and edited; Nothing means there is no data, and both child
    ''' controls are disabled.
    ''' </summary>
    Private m_cpt As IGeoProvaCPT

#Region "Inizializzazione"
    Private Sub CtrImposta()
        ' The grid starts with no rows, and the column settings below address indices 0 to 5, one
        ' column per series in the order Z, Qc, Fs, U1, U2, U3.
        Me.c_cpt_dati.GriImposta(0, 6, False)
        'z
        Me.c_cpt_dati.GriTitoloColonne(0).Titolo = "z"
        Me.c_cpt_dati.GriTitoloColonne(0).Descrizione = "Quota"
        Me.c_cpt_dati.GriTitoloColonne(0).Larghezza = 80
        Me.c_cpt_dati.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        Me.c_cpt_dati.GriTitoloColonne(0).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        Me.c_cpt_dati.GriTitoloColonne(0).TipoDatoIndiceUnita = 0
        ' Only the z column rounds to significant digits; the pressure columns below use no
        ' rounding.
        Me.c_cpt_dati.GriTitoloColonne(0).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        Me.c_cpt_dati.GriTitoloColonne(0).TipoDatoOpzioniNumero.OrdineBase = -2
        'Rp
        Me.c_cpt_dati.GriTitoloColonne(1).Titolo = "qc"
        Me.c_cpt_dati.GriTitoloColonne(1).Descrizione = "Resistenza alla punta"
        Me.c_cpt_dati.GriTitoloColonne(1).Larghezza = 80
        Me.c_cpt_dati.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        Me.c_cpt_dati.GriTitoloColonne(1).TipoDatoGrandezza = UMisGrandezza.Pressione
        Me.c_cpt_dati.GriTitoloColonne(1).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        'Fs
        Me.c_cpt_dati.GriTitoloColonne(2).Titolo = "fs"
        Me.c_cpt_dati.GriTitoloColonne(2).Descrizione = "Attrito laterale"
        Me.c_cpt_dati.GriTitoloColonne(2).Larghezza = 80
        Me.c_cpt_dati.GriTitoloColonne(2).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        Me.c_cpt_dati.GriTitoloColonne(2).TipoDatoGrandezza = UMisGrandezza.Pressione
        Me.c_cpt_dati.GriTitoloColonne(2).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        'U1
        Me.c_cpt_dati.GriTitoloColonne(3).Titolo = "u1"
        Me.c_cpt_dati.GriTitoloColonne(3).Descrizione = "pressione interstiziale (vertice punta)"
        Me.c_cpt_dati.GriTitoloColonne(3).Larghezza = 80
        Me.c_cpt_dati.GriTitoloColonne(3).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        Me.c_cpt_dati.GriTitoloColonne(3).TipoDatoGrandezza = UMisGrandezza.Pressione
        Me.c_cpt_dati.GriTitoloColonne(3).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        'U2
        Me.c_cpt_dati.GriTitoloColonne(4).Titolo = "u2"
        Me.c_cpt_dati.GriTitoloColonne(4).Descrizione = "pressione interstiziale (base cono)"
        Me.c_cpt_dati.GriTitoloColonne(4).Larghezza = 80
        Me.c_cpt_dati.GriTitoloColonne(4).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        Me.c_cpt_dati.GriTitoloColonne(4).TipoDatoGrandezza = UMisGrandezza.Pressione
        Me.c_cpt_dati.GriTitoloColonne(4).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno
        'U3
        Me.c_cpt_dati.GriTitoloColonne(5).Titolo = "u3"
        Me.c_cpt_dati.GriTitoloColonne(5).Descrizione = "pressione interstiziale (dietro manicotto)"
        Me.c_cpt_dati.GriTitoloColonne(5).Larghezza = 80
        Me.c_cpt_dati.GriTitoloColonne(5).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        Me.c_cpt_dati.GriTitoloColonne(5).TipoDatoGrandezza = UMisGrandezza.Pressione
        Me.c_cpt_dati.GriTitoloColonne(5).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno

        ' Rows can only be filled once the columns exist, so the refresh comes last.
        Me.CtrAggiorna()
    End Sub
#End Region

#Region "Proprieta"

#Region "CptProva"
    ''' <summary>
    ''' Hidden from the designer and never serialized, so the object can only be assigned in code.
    ''' The setter refreshes with events suppressed, so assigning a new object does not raise
    ''' ISDatoCambiato.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property CptProva() As IGeoProvaCPT
        Get
            Return m_cpt
        End Get
        Set(ByVal value As IGeoProvaCPT)
            m_cpt = value
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property
#End Region

#Region "CptReadOnly"
    ''' <summary>
    ''' DefaultValue(True) matches the constructor's initial value of m_oi_ro, so the designer omits
    ''' the property unless it is set to False.
    ''' </summary>
    <Category("MideVan")> _
    <Description("Stabilisce se i dati possono essere modificati.")> _
    <DefaultValue(True)> _
    Public Property CptReadOnly() As Boolean
        Get
            Return m_oi_ro
        End Get
        Set(ByVal Value As Boolean)
            m_oi_ro = Value
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property
#End Region

#End Region

#Region "Aggiornamento"
    Private Sub CtrAggiorna()
        'indica lo stato di sola lettura per l'intero controllo
        Me.c_cpt_dati.GriSolaLettura = m_oi_ro

        'Prova
        If m_cpt IsNot Nothing Then
            'dati dello strumento
            Me.c_cpt_ds.Enabled = True
            ' The instrument data is passed to c_cpt_ds directly, and that control reports its own
            ' edits through c_cpt_ds_ISDatoCambiato.
            Me.c_cpt_ds.CptDatiStrumento = Me.m_cpt.DatiStrumento
            'dati
            Me.c_cpt_dati.Enabled = True
            ' The row count must be set before the loop, because GriTitoloRighe(r) and
            ' GriValoreNumero(r, c) address rows that only exist after this assignment.
            Me.c_cpt_dati.GriNumRig = m_cpt.NumeroSondaggi
            For r As Integer = 0 To m_cpt.NumeroSondaggi - 1
                Me.c_cpt_dati.GriTitoloRighe(r).Titolo = (r + 1).ToString
                Me.c_cpt_dati.GriTitoloRighe(r).Descrizione = String.Format("Dato {0}", r + 1)
                Me.c_cpt_dati.GriValoreNumero(r, 0) = m_cpt.Z(r)
                Me.c_cpt_dati.GriValoreNumero(r, 1) = m_cpt.Qc(r)
                Me.c_cpt_dati.GriValoreNumero(r, 2) = m_cpt.Fs(r)
                Me.c_cpt_dati.GriValoreNumero(r, 3) = m_cpt.U1(r)
                Me.c_cpt_dati.GriValoreNumero(r, 4) = m_cpt.U2(r)
                Me.c_cpt_dati.GriValoreNumero(r, 5) = m_cpt.U3(r)
                'colori
                If (r Mod 2) = 0 Then
                    Me.c_cpt_dati.GriTitoloRighe(r).UsaColoriCelle = True
                    Me.c_cpt_dati.GriTitoloRighe(r).ColTestoCelle = Color.Black
                    Me.c_cpt_dati.GriTitoloRighe(r).ColSfondoCelle = Color.Lavender
                Else
                    Me.c_cpt_dati.GriTitoloRighe(r).UsaColoriCelle = False
                End If
            Next
        Else
            'dati dello strumento
            Me.c_cpt_ds.Enabled = False
            ' Clearing c_cpt_ds as well keeps it from showing the instrument data of a previously
            ' assigned object.
            Me.c_cpt_ds.CptDatiStrumento = Nothing
            'dati
            Me.c_cpt_dati.Enabled = False
            Me.c_cpt_dati.GriNumRig = 0
        End If

    End Sub
#End Region

#Region "Segnalazione eventi"
    Private Sub SegnalaDatoCambiato()
        RaiseEvent ISDatoCambiato(Me, System.EventArgs.Empty)
    End Sub
#End Region

#Region "Gestione Eventi"

#Region "Dati generali"

    ''' <summary>
    ''' Forwards an instrument-data change as this control's own event, unless the change came from
    ''' a programmatic refresh.
    ''' </summary>
    Private Sub c_cpt_ds_ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_cpt_ds.ISDatoCambiato
        'verifiche
        If m_eventoff = True Then Exit Sub
        m_eventoff = True
        m_eventoff = False
        'segnalazione
        SegnalaDatoCambiato()
    End Sub

#Region "Elenco dati"
    ''' <summary>
    ''' Vetoes an edit before the grid commits it. This handler only ever sets ConsentiModifica to
    ''' False, so any value not rejected here keeps whatever permission the grid already gave.
    ''' </summary>
    Private Sub c_cpt_dati_ISGriTextChanging(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_cpt_dati.ISGriTextChanging
        'verifiche
        If m_eventoff = True Then Exit Sub
        If m_cpt Is Nothing Then Exit Sub
        If m_oi_ro = True Then
            e.ConsentiModifica = False
            Exit Sub
        End If
        'controllo valori
        Select Case e.ICol
            Case 0
                'z
                If e.IRig > 0 Then
                    ' Z must strictly decrease from row to row, and the neighbours are read from
                    ' m_cpt, not from the grid. With Z = 0, -1, -2, row 1 accepts -0.5 but rejects
                    ' 0 (not below row 0) and -2 (not above row 2).
                    If e.ValoreNumeroNuovo >= m_cpt.Z(e.IRig - 1) Then e.ConsentiModifica = False
                End If
                ' The last row has no next neighbour, so it is checked only against the row above;
                ' row 0 is checked only against the row below.
                If e.IRig < (c_cpt_dati.GriNumRig - 1) Then
                    If e.ValoreNumeroNuovo <= m_cpt.Z(e.IRig + 1) Then e.ConsentiModifica = False
                End If
            Case 1
                'qc
                If e.ValoreNumeroNuovo < 0 Then e.ConsentiModifica = False
            Case 2
                'fs
                If e.ValoreNumeroNuovo < 0 Then e.ConsentiModifica = False
            Case 3
                'U1
                If e.ValoreNumeroNuovo < 0 Then e.ConsentiModifica = False
            Case 4
                'U2
                If e.ValoreNumeroNuovo < 0 Then e.ConsentiModifica = False
            Case 5
                'U3
                If e.ValoreNumeroNuovo < 0 Then e.ConsentiModifica = False
        End Select
        'verifiche
        m_eventoff = True
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Runs after the grid has accepted a value. The new value is read back from the grid cell and
    ''' stored in the matching series of m_cpt at the same row index, and only then is
    ''' ISDatoCambiato raised, so listeners see the updated object.
    ''' </summary>
    Private Sub c_cpt_dati_ISGriTextChanged(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriIndexEventArgs) Handles c_cpt_dati.ISGriTextChanged
        'verifiche
        If m_eventoff = True Then Exit Sub
        If Me.m_cpt Is Nothing Then Exit Sub
        ' Mirrors the read-only veto in ISGriTextChanging, so that nothing is written back even if
        ' a change gets through.
        If m_oi_ro = True Then Exit Sub
        'scrittura dati
        Select Case e.ICol
            Case 0
                'z
                m_cpt.Z(e.IRig) = c_cpt_dati.GriValoreNumero(e.IRig, e.ICol)
            Case 1
                'qc
                m_cpt.Qc(e.IRig) = c_cpt_dati.GriValoreNumero(e.IRig, e.ICol)
            Case 2
                'fs
                m_cpt.Fs(e.IRig) = c_cpt_dati.GriValoreNumero(e.IRig, e.ICol)
            Case 3
                'U1
                m_cpt.U1(e.IRig) = c_cpt_dati.GriValoreNumero(e.IRig, e.ICol)
            Case 4
                'U2
                m_cpt.U2(e.IRig) = c_cpt_dati.GriValoreNumero(e.IRig, e.ICol)
            Case 5
                'U3
                m_cpt.U3(e.IRig) = c_cpt_dati.GriValoreNumero(e.IRig, e.ICol)
        End Select
        'verifiche
        m_eventoff = True
        m_eventoff = False
        'segnalazione
        SegnalaDatoCambiato()
    End Sub
#End Region

#End Region

#End Region

End Class
