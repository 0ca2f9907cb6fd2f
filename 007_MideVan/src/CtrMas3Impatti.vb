Imports System.ComponentModel

''' <summary>
''' Lists, for each terrain group in m_lt, its hit count and speed range, holds the parameters of
''' six impact-check methods, and shows the matching report in c_web. ISDatoCambiato is raised after
''' a user edit or a row selection, never for changes made by MasImpostaDati.
''' </summary>
<DefaultEvent("ISDatoCambiato")> Public Class CtrMas3Impatti
    Inherits System.Windows.Forms.UserControl
    '
    '*************************************************************************************
    '** Public
#Region " Metodi e Proprietà Pubbliche "
    '
    '** Evento principale che segnala un dato cambiato dall'utente
    '*********************************************************************
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)
    '
    '** Costructor
    '*********************************************************************
    Public Sub New()
        ' Runs only while the control is hosted in the designer; at run time the constructor skips
        ' it.
        If System.ComponentModel.LicenseManager.UsageMode = LicenseUsageMode.Designtime Then FlightControl.LaunchStatusCheck([GetType](), Me, True)
        '
        '--- Disabilito la propagazione delle notifiche di cambiamento dei dati
        m_eventoff = True
        '
        '--- Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        '
        '--- Aggiunge le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        m_ter = Nothing
        ' m_ter and m_da stay Nothing until MasImpostaDati. Every refresh and report path checks
        ' m_da first and returns early, so until then the grid is empty and disabled.
        m_da = Nothing
        ' Defaults make the MasDatiImpatti properties return an object before MasImpostaDati. The
        ' fields are not filled from these defaults yet, because CtrAggiorna returns early while
        ' m_da is Nothing.
        m_dkt = New GeoImpattiMassi.DatiKarTerreno
        m_dkc = New GeoImpattiMassi.DatiKarCls
        m_dbt = New GeoImpattiMassi.DatiBerezanTerreno
        m_dyt = New GeoImpattiMassi.DatiYoungTerreno
        m_dyr = New GeoImpattiMassi.DatiYoungRoccia
        m_dyc = New GeoImpattiMassi.DatiYoungCls
        ' m_lt starts as an empty list rather than Nothing, because CtrAggiorna and
        ' CreaRelazioneDati read m_lt.Count as soon as triangle data is present. The list handed
        ' to MasImpostaDati replaces it, and for the same reason it must not be Nothing either.
        m_lt = New List(Of Integer)
        '
        '--- Imposta le proprietà di inizializzazione 
        CtrImposta()
        '
        '--- Abilita la propagazione delle notifiche di cambiamento dei dati
        m_eventoff = False
    End Sub ' New
    '
    '** imposta la lingua di riferimento
    '*********************************************************************
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property CodiceLingua() As String
        Get
            Return m_cl
        End Get
        Set(ByVal value As String)
            ' Only "en", compared without regard to case, selects English. Any other code gives
            ' Italian, including "en-US" and Nothing, which is the starting value.
            m_cl = value
            '
            '--- Aggiorna il controllo dopo aver cambiato la linga 
            CtrImposta()
            ' CtrImposta rewrites the grid column titles and tooltips. CtrAggiornaLingua(True)
            ' then rewrites the tab and label texts, forcing the Italian ones back when switching
            ' away from English.
            CtrAggiornaLingua(True)
        End Set
    End Property ' CodiceLingua
    '
    '** Ritorna i dati dei terreni 
    '*********************************************************************
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property MasDatiTerreni() As List(Of GeoCadutaMassi2D.DatiTerreno)
        Get
            ' Nothing until MasImpostaDati has been called.
            Return m_ter
        End Get
    End Property ' MasDatiTerreni
    '
    '** Ritorna i dati del'analisi effettuata 
    '*********************************************************************
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property MasDatiAnalisi() As GeoCadutaMassi3D.DatiAnalisi
        Get
            ' Nothing until MasImpostaDati has been called.
            Return m_da
        End Get
    End Property ' MasDatiAnalisi
    '
    '** Ritorna i dati impostati per il calcolo degli impatti col terreno 
    '*********************************************************************
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property MasDatiImpattiKarTerreno() As GeoImpattiMassi.DatiKarTerreno
        Get
            ' The same instance the tab fields write into, so it reflects the user's edits at
            ' once.
            Return m_dkt
        End Get
    End Property ' MasDatiImpattiKarTerreno
    '
    '** Ritorna i dati impostati per il calcolo degli impatti col cls 
    '*********************************************************************
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property MasDatiImpattiKarCls() As GeoImpattiMassi.DatiKarCls
        Get
            Return m_dkc
        End Get
    End Property ' MasDatiImpattiKarCls
    '
    '** Ritorna i dati impostati per il calcolo degli impatti con Berezan su terreno 
    '*********************************************************************
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property MasDatiImpattiBerezanTerreno() As GeoImpattiMassi.DatiBerezanTerreno
        Get
            Return m_dbt
        End Get
    End Property ' MasDatiImpattiBerezanTerreno
    '
    '** Ritorna i dati impostati per il calcolo degli impatti con Young su terreno 
    '*********************************************************************
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property MasDatiImpattiYoungTerreno() As GeoImpattiMassi.DatiYoungTerreno
        Get
            Return m_dyt
        End Get
    End Property ' MasDatiImpattiYoungTerreno
    '
    '** Ritorna i dati impostati per il calcolo degli impatti con Young su roccia
    '*********************************************************************
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property MasDatiImpattiYoungRoccia() As GeoImpattiMassi.DatiYoungRoccia
        Get
            Return m_dyr
        End Get
    End Property ' MasDatiImpattiYoungRoccia
    '
    '** Ritorna i dati impostati per il calcolo degli impatti con Young su cls
    '*********************************************************************
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property MasDatiImpattiYoungCls() As GeoImpattiMassi.DatiYoungCls
        Get
            Return m_dyc
        End Get
    End Property ' MasDatiImpattiYoungCls
    '
    '** Ritorna la lista dei terreni selezionati 
    '*********************************************************************
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property MasListaTerreni() As List(Of Integer)
        Get
            ' The list passed to MasImpostaDati, not a copy; an empty list before that call.
            Return m_lt
        End Get
    End Property ' MasListaTerreni
    '
    '** imposta dei dati 
    '*********************************************************************
    Public Sub MasImpostaDati(ByVal ter As List(Of GeoCadutaMassi2D.DatiTerreno), _
        ByVal lt As List(Of Integer), _
        ByVal da As GeoCadutaMassi3D.DatiAnalisi, _
        ByVal dkt As GeoImpattiMassi.DatiKarTerreno, _
        ByVal dkc As GeoImpattiMassi.DatiKarCls, _
        ByVal dbt As GeoImpattiMassi.DatiBerezanTerreno, _
        ByVal dyt As GeoImpattiMassi.DatiYoungTerreno, _
        ByVal dyr As GeoImpattiMassi.DatiYoungRoccia, _
        ByVal dyc As GeoImpattiMassi.DatiYoungCls)
        '
        '--- 
        m_ter = ter
        ' These are the caller's own objects, not copies. The change handlers below write each
        ' user edit straight into them, so the caller already holds the edited values without
        ' reading the properties back.
        m_lt = lt
        m_da = da
        m_dkt = dkt
        m_dkc = dkc
        m_dbt = dbt
        m_dyt = dyt
        m_dyr = dyr
        m_dyc = dyc
        '
        '--- Aggiorna il controllo dopo aver impostato i dati 
        m_eventoff = True
        ' m_eventoff is raised around the refresh. Filling the checkboxes, numeric fields and grid
        ' selection then does not run the change handlers or raise ISDatoCambiato, and the report
        ' is built once afterwards. Passing Nothing keeps the row that was selected before the
        ' call.
        CtrAggiorna(Nothing)
        m_eventoff = False
        '
        '--- Crea la relazione
        CreaRelazioneWebCtr()
    End Sub ' MasImpostaDati
#End Region ' Metodi e Proprietà Pubbliche

    '
    '*************************************************************************************
    '** Private 
#Region " Metodi e Proprietà Private "
    '
    '** Disabilita la propagazione delle notifiche di cambiamento dei dati
    '*********************************************************************
    Private m_eventoff As Boolean
    '
    '** Dati utilizzati dal controllo
    '*********************************************************************
    Private m_ter As List(Of GeoCadutaMassi2D.DatiTerreno)
    Private m_da As GeoCadutaMassi3D.DatiAnalisi
    Private m_dkt As GeoImpattiMassi.DatiKarTerreno  ' Dati Kar su terreno
    Private m_dkc As GeoImpattiMassi.DatiKarCls ' Dati Kar su cls
    Private m_dbt As GeoImpattiMassi.DatiBerezanTerreno  ' Dati Berezan su terreno
    Private m_dyt As GeoImpattiMassi.DatiYoungTerreno   ' Dati Young su terreno
    Private m_dyr As GeoImpattiMassi.DatiYoungRoccia   ' Dati Young su roccia
    Private m_dyc As GeoImpattiMassi.DatiYoungCls  ' Dati Young su cls
    ''' <summary>
    ''' Entries are indices into m_ter and DatiTriangoli.GruppoTerreno; row i of the grid shows
    ''' group m_lt(i).
    ''' </summary>
    Private m_lt As List(Of Integer)  ' Lista dei terreni selezionati
    ''' <summary>
    ''' Nothing until CodiceLingua is set, which gives the Italian texts.
    ''' </summary>
    Private m_cl As String  ' imposta la lingua di riferimento 
    '
    '** imposta le proprietà di base del controllo
    '*********************************************************************
    Private Sub CtrImposta()
        '
        '--- imposta la griglia in sola lettura
        '
        c_grt.GriSolaLettura = True
        c_grt.GriMostraSempreSelezione = True
        '
        '--- Impostazione della Griglia 
        c_grt.GriImposta(0, 4, False)
        '
        '--- Colonna Nome
        If (String.Compare(m_cl, "en", True) = 0) Then
            c_grt.GriTitoloColonne(0).Titolo = "Nome"
            c_grt.GriTitoloColonne(0).Descrizione = "Set's name"
        Else
            c_grt.GriTitoloColonne(0).Titolo = "nome"
            c_grt.GriTitoloColonne(0).Descrizione = "Nome del gruppo"
        End If
        c_grt.GriTitoloColonne(0).Larghezza = 160
        c_grt.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Stringa
        '
        '--- Colonna Numero impatti 
        If (String.Compare(m_cl, "en", True) = 0) Then
            c_grt.GriTitoloColonne(1).Titolo = "n°"
            c_grt.GriTitoloColonne(1).Descrizione = "Number of blocks that strike or stop"
        Else
            c_grt.GriTitoloColonne(1).Titolo = "n°"
            c_grt.GriTitoloColonne(1).Descrizione = "Numero di massi che colpiscono o si fermano"
        End If
        c_grt.GriTitoloColonne(1).Larghezza = 60
        c_grt.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Stringa
        '
        '--- Colonna Velocità minima
        If (String.Compare(m_cl, "en", True) = 0) Then
            c_grt.GriTitoloColonne(2).Titolo = "V min"
            c_grt.GriTitoloColonne(2).Descrizione = "Minimum translational speed"
        Else
            c_grt.GriTitoloColonne(2).Titolo = "V min"
            c_grt.GriTitoloColonne(2).Descrizione = "Minima velocità di traslazione"
        End If
        c_grt.GriTitoloColonne(2).Larghezza = 80
        c_grt.GriTitoloColonne(2).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_grt.GriTitoloColonne(2).TipoDatoGrandezza = UMisGrandezza.Velocita
        ' Speeds in the grid use unit index 2, the same index CreaRelazioneDati sets for Velocita
        ' in the report options.
        c_grt.GriTitoloColonne(2).TipoDatoIndiceUnita = 2
        c_grt.GriTitoloColonne(2).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_grt.GriTitoloColonne(2).TipoDatoOpzioniNumero.Decimali = 2
        '
        '--- Colonna Velocità massima
        If (String.Compare(m_cl, "en", True) = 0) Then
            c_grt.GriTitoloColonne(3).Titolo = "V max"
            c_grt.GriTitoloColonne(3).Descrizione = "Maximun translational speed"
        Else
            c_grt.GriTitoloColonne(3).Titolo = "V max"
            c_grt.GriTitoloColonne(3).Descrizione = "Massima velocità di traslazione"
        End If
        c_grt.GriTitoloColonne(3).Larghezza = 80
        c_grt.GriTitoloColonne(3).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_grt.GriTitoloColonne(3).TipoDatoGrandezza = UMisGrandezza.Velocita
        c_grt.GriTitoloColonne(3).TipoDatoIndiceUnita = 2
        c_grt.GriTitoloColonne(3).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
        c_grt.GriTitoloColonne(3).TipoDatoOpzioniNumero.Decimali = 2
        '
        '--- Imposta gli estremi per i Modulo elastico
        c_kart_e.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1)
        c_kart_e.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        '
        '--- Imposta gli estremi per i Resitenza a compressione masso
        c_kart_y.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1)
        c_kart_y.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        '
        '--- Coefficiente di Kar modificato 
        c_kart_n.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1)
        c_kart_n.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        '
        '--- Imposta gli estremi per i Modulo elastico
        c_karc_e.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1)
        c_karc_e.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        '
        '--- Imposta gli estremi per i Resitenza a compressione masso
        c_karc_y.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1)
        c_karc_y.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        '
        '--- Coefficiente di Kar modificato 
        c_karc_n.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1)
        c_karc_n.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        '
        '--- Coefficiente di distanza
        c_bert_csi.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1)
        c_bert_csi.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        '
        '--- Coefficiente del terreno
        c_bert_gam.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1)
        c_bert_gam.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        '
        '--- Coefficiente del terreno 
        c_yout_ks.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1)
        c_yout_ks.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        '
        '--- Imposta gli estremi per i Resitenza a compressione roccia
        c_your_qc.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1)
        c_your_qc.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        '
        '--- Coefficiente della roccia 
        c_your_kq.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1)
        c_your_kq.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        '
        '--- Imposta gli estremi per i Resitenza a compressione massima del cls
        c_youc_fc.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1)
        c_youc_fc.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        '
        '--- Spessore del cls o c.a.
        c_youc_b.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1)
        c_youc_b.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        '
        '--- Tempo di maturazione del cls [giorni]
        c_youc_tc.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Tempo, UMis.TipoDimensione.Diretta, 1)
        c_youc_tc.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        '
        '--- Rapporto volumetrico di armatura 
        c_youc_kd.NumGrandezza = New UMisGrandezza(String.Empty, UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1)
        c_youc_kd.NumOpzioni.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        '
        '
        If (String.Compare(m_cl, "en", True) = 0) Then
            ' The range 0.72 to 1 in this tooltip is the range enforced by
            ' c_kart_n_ISNumTextChanging and c_karc_n_ISNumTextChanging.
            c_tip.SetToolTip(c_kart_n_txt, "Shape factor varying between 1 (pointed) and 0.72 (flat)")
            c_tip.SetToolTip(c_karc_n_txt, "Shape factor varying between 1 (pointed) and 0.72 (flat)")
            ' This label sits beside c_bert_gam, so the tooltip lists typical Gamma values.
            c_tip.SetToolTip(c_gamt_csi_txt, "loose soil              13-17" & Environment.NewLine & _
                                        "mod. consolidated soil  11-13" & Environment.NewLine & _
                                        "mod. consolidated clay  7-10" & Environment.NewLine & _
                                        "frozen soil             3.5" & Environment.NewLine & _
                                        "vegetal soil            6-8" & Environment.NewLine & _
                                        "wet sand                4.5-7" & Environment.NewLine & _
                                        "saturated sand          6-9" & Environment.NewLine & _
                                        "sandy soil              5-7" & Environment.NewLine & _
                                        "limestone               1.8-2" & Environment.NewLine & _
                                        "granite                 1.4-1.7" & Environment.NewLine)
            ' Typical Ks values run from 2 to 30, while input is only required to be above zero.
            c_tip.SetToolTip(c_yout_ks_txt, "dense, dry, cemented sand.                                     2-4" & Environment.NewLine & _
                                         "gravel; non cemented sand; very stiff and dry clay.            4-6" & Environment.NewLine & _
                                         "soil fill material                                             8-10" & Environment.NewLine & _
                                         "still lime and clay with low to medium moisture content        5-10" & Environment.NewLine & _
                                         "moist to wet lime and clay; loose to very loose topsoil        10-20" & Environment.NewLine & _
                                         "very soft saturated clay                                       20-30" & Environment.NewLine)
            ' Typical Kq values run from 0.1 to 0.9, while input is only required to be above
            ' zero, so values above 1 are accepted.
            c_tip.SetToolTip(c_your_kq_txt, "massive                           0.9" & Environment.NewLine & _
                                         "interbedded                       0.6" & Environment.NewLine & _
                                         "joint spacing < 0.5m              0.3 " & Environment.NewLine & _
                                         "joint spacing > 0.5m              0.7 " & Environment.NewLine & _
                                         "fractured, blocky, or fissured    0.4" & Environment.NewLine & _
                                         "highly fractured                  0.2" & Environment.NewLine & _
                                         "slightly weathered                0.7" & Environment.NewLine & _
                                         "moderately weathered              0.4" & Environment.NewLine & _
                                         "highly weathered                  0.2" & Environment.NewLine & _
                                         "Rock Quality, excellen            0.9" & Environment.NewLine & _
                                         "Rock Quality, good                0.7" & Environment.NewLine & _
                                         "Rock Quality, fair                0.5" & Environment.NewLine & _
                                         "Rock Quality, poor                0.3" & Environment.NewLine & _
                                         "Rock Quality, very poor           0.1" & Environment.NewLine)
        Else
            ' The Italian tooltips carry the same numbers as the English ones above; a change to
            ' one list applies to the other as well.
            c_tip.SetToolTip(c_kart_n_txt, "fattore di forma variabile tra 1 (blocco appuntito) a 0.72 (blocco piatto)")
            c_tip.SetToolTip(c_karc_n_txt, "fattore di forma variabile tra 1 (blocco appuntito) a 0.72 (blocco piatto)")
            c_tip.SetToolTip(c_gamt_csi_txt, "terreno sciolto         13-17" & Environment.NewLine & _
                                        "terreno med. addensato  11-13" & Environment.NewLine & _
                                        "argilla med. addensata  7-10" & Environment.NewLine & _
                                        "terreno congelato       3.5" & Environment.NewLine & _
                                        "terreno vegetale        6-8" & Environment.NewLine & _
                                        "sabbia umida            4.5-7" & Environment.NewLine & _
                                        "sabbia satura           6-9" & Environment.NewLine & _
                                        "terreno sabbioso        5-7" & Environment.NewLine & _
                                        "calcare                 1.8-2" & Environment.NewLine & _
                                        "granito                 1.4-1.7" & Environment.NewLine)
            c_tip.SetToolTip(c_yout_ks_txt, "sabbia densa, asciutta, cementata.                             2-4" & Environment.NewLine & _
                                         "ghiaia; sabbia non cementata; argilla molto densa e asciutta.  4-6" & Environment.NewLine & _
                                         "terreno di riempimento compattato                              8-10" & Environment.NewLine & _
                                         "limo e argilla, con contenuto d'acqua modesto o medio          5-10" & Environment.NewLine & _
                                         "limo e argilla con alto contenuto d'acqua; terriccio sciolto   10-20" & Environment.NewLine & _
                                         "argilla satura molto soffice con resistenza molto bassa        20-30" & Environment.NewLine)
            c_tip.SetToolTip(c_your_kq_txt, "massiccia, monolitica             0.9" & Environment.NewLine & _
                                         "discontinua                       0.6" & Environment.NewLine & _
                                         "giunti distanti < 0.5m            0.3 " & Environment.NewLine & _
                                         "giunti distanti > 0.5m            0.7 " & Environment.NewLine & _
                                         "fratturata, a blocchi, fessurata  0.4" & Environment.NewLine & _
                                         "molto fratturata                  0.2" & Environment.NewLine & _
                                         "lievemente alterata               0.7" & Environment.NewLine & _
                                         "moderatamente alterata            0.4" & Environment.NewLine & _
                                         "molto alterata                    0.2" & Environment.NewLine & _
                                         "Rock Quality, eccellente          0.9" & Environment.NewLine & _
                                         "Rock Quality, buona               0.7" & Environment.NewLine & _
                                         "Rock Quality, sufficiente         0.5" & Environment.NewLine & _
                                         "Rock Quality, scarsa              0.3" & Environment.NewLine & _
                                         "Rock Quality, molto scarsa        0.1" & Environment.NewLine)
        End If
        '
        '--- Aggiorna il controllo 
        CtrAggiorna(0)
    End Sub ' CtrImposta
    '
    '** Aggiorna la griglia e i campi del controllo con i dati impostati
    '*********************************************************************
    Private Sub CtrAggiorna(ByVal sgrt As Integer?)
        '
        '--- Se non sono stati definti dati esce 
        If m_da Is Nothing OrElse m_da.DatiTriangoli Is Nothing OrElse m_lt.Count <= 0 Then
            ' Returning here empties the grid but leaves the method fields and their enabled
            ' states as they were.
            c_grt.Enabled = False
            '
            '--- Vuota la griglia 
            c_grt.GriNumRig = 0
            Return
        End If
        '
        '--- Aggiorna la griglia 
        c_grt.Enabled = True
        '
        '--- Accesso alla griglia
        Dim selgrt As Integer = If(sgrt Is Nothing, c_grt.GriSelRig, CType(sgrt, Integer))
        '
        '--- inizia agiungere le righe 
        c_grt.GriNumRig = m_lt.Count
        For i1 As Integer = 0 To m_lt.Count - 1
            ' Even rows (0, 2, 4, ...) get black text on lavender; odd rows use the grid's own
            ' colours.
            If i1 Mod 2 = 0 Then
                c_grt.GriTitoloRighe(i1).UsaColoriCelle = True
                c_grt.GriTitoloRighe(i1).ColTestoCelle = Color.Black
                c_grt.GriTitoloRighe(i1).ColSfondoCelle = Color.Lavender
            Else
                c_grt.GriTitoloRighe(i1).UsaColoriCelle = False
            End If
            '
            '--- Imposta il nome del gruppo
            Dim nome As String = m_ter(m_lt(i1)).Nome
            ' The fallback number is the row position plus one, not the group index. With m_lt =
            ' {3, 7}, an unnamed group 7 shows as "Gruppo 2" whatever the language.
            ' CreaRelazioneDati numbers unnamed groups the same way.
            If String.IsNullOrEmpty(nome) Then nome = String.Format("Gruppo {0}", i1 + 1)
            ' The row header is the 1-based row position, not the group index.
            c_grt.GriTitoloRighe(i1).Titolo = (i1 + 1).ToString
            c_grt.GriTitoloRighe(i1).Descrizione = nome
            '
            '--- inserisce la descrizione 
            c_grt.GriValoreStringa(i1, 0) = nome
            '
            '--- numero di impatti dei cubi 
            c_grt.GriValoreStringa(i1, 1) = String.Format("{0}", m_da.DatiTriangoli.GruppoTerreno(m_lt(i1)).NumCo)
            '
            '--- intervallo di veolocità massime e minime 
            c_grt.GriValoreNumero(i1, 2) = m_da.DatiTriangoli.GruppoTerreno(m_lt(i1)).CoMinVtr
            ' Raw speeds are stored; the unit and the two fixed decimals come from the column
            ' settings in CtrImposta.
            c_grt.GriValoreNumero(i1, 3) = m_da.DatiTriangoli.GruppoTerreno(m_lt(i1)).CoMaxVtr
        Next
        '
        '--- imposta la selezione
        If selgrt > c_grt.GriNumRig - 1 AndAlso c_grt.GriNumRig > 0 Then
            c_grt.GriAttivaRiga(c_grt.GriNumRig - 1)
        ElseIf selgrt >= 0 AndAlso selgrt < c_grt.GriNumRig Then
            c_grt.GriAttivaRiga(selgrt)
        End If
        '
        '--- Imposta i campi per il calcolo su kar terreno 
        c_kart_mca.Checked = m_dkt.Attivo
        ' The handlers return at once while m_eventoff is set. Values loaded here therefore skip
        ' the range checks in the ISNumTextChanging handlers.
        c_kart_e.NumValore = m_dkt.E
        c_kart_y.NumValore = m_dkt.Y
        c_kart_n.NumValore = m_dkt.N
        '
        '--- Imposta i campi per il calcolo su kar cls 
        c_karc_mca.Checked = m_dkc.Attivo
        c_karc_e.NumValore = m_dkc.E
        c_karc_y.NumValore = m_dkc.Y
        c_karc_n.NumValore = m_dkc.N
        '
        '--- Imposta i campi per il calcolo su Bezeran terreno 
        c_bert_mca.Checked = m_dbt.Attivo
        c_bert_csi.NumValore = m_dbt.Csi
        c_bert_gam.NumValore = m_dbt.Gamma
        '
        '--- Imposta i campi per il calcolo su Young terreno 
        c_yout_mca.Checked = m_dyt.Attivo
        c_yout_ks.NumValore = m_dyt.Ks
        '
        '--- Imposta i campi per il calcolo su Young roccia 
        c_your_mca.Checked = m_dyr.Attivo
        c_your_qc.NumValore = m_dyr.Qc
        c_your_kq.NumValore = m_dyr.Kq
        '
        '--- Imposta i campi per il calcolo su Young cls 
        c_youc_mca.Checked = m_dyc.Attivo
        c_youc_carm.Checked = m_dyc.Armato
        c_youc_fc.NumValore = m_dyc.Fc
        c_youc_b.NumValore = m_dyc.B
        c_youc_tc.NumValore = m_dyc.Tc
        c_youc_kd.NumValore = m_dyc.Kd
        '
        '--- Aggiorna lo stato 
        CtrAggiornaAttivi()
    End Sub ' CtrAggiorna
    '
    '** Aggiorna lo stato attivo o no dei controlli a seguito dei metodi scelti
    '*********************************************************************
    Private Sub CtrAggiornaAttivi()
        '
        '-- Controlli per il metodo Kar su terreno 
        c_kart_e.Enabled = m_dkt.Attivo
        c_kart_y.Enabled = m_dkt.Attivo
        c_kart_n.Enabled = m_dkt.Attivo
        '   
        '-- Controlli per il metodo Kar su cls 
        c_karc_e.Enabled = m_dkc.Attivo
        c_karc_y.Enabled = m_dkc.Attivo
        c_karc_n.Enabled = m_dkc.Attivo
        '   
        '-- Controlli per il metodo Berezan su terreno 
        c_bert_csi.Enabled = m_dbt.Attivo
        c_bert_gam.Enabled = m_dbt.Attivo
        '   
        '-- Controlli per il metodo Young su terreno 
        c_yout_ks.Enabled = m_dyt.Attivo
        '   
        '-- Controlli per il metodo Young su roccia
        c_your_qc.Enabled = m_dyr.Attivo
        c_your_kq.Enabled = m_dyr.Attivo
        '   
        '-- Controlli per il metodo Young su Cls
        c_youc_carm.Enabled = m_dyc.Attivo
        c_youc_fc.Enabled = m_dyc.Attivo
        c_youc_b.Enabled = m_dyc.Attivo
        c_youc_tc.Enabled = m_dyc.Attivo
        c_youc_kd.Enabled = m_dyc.Attivo
    End Sub ' CtrAggiornaAttivi
    '
    '** Aggiorna la lingua impostata 
    '*********************************************************************
    Private Sub CtrAggiornaLingua(ByVal forza As Boolean)
        ' English texts are always applied. The Italian ones are written only when forced, because
        ' the designer already sets them.
        If String.Compare(m_cl, "en", True) = 0 Then
            CtrAggiornaLinguaEn()
        ElseIf forza Then
            CtrAggiornaLinguaIt()
        End If
    End Sub ' CtrAggiornaLingua
    '
    '** Aggiorna la lingua in Italiano
    '*********************************************************************
    Private Sub CtrAggiornaLinguaIt()
        '
        '-- Controlli per il metodo Kar su terreno 
        c_tab0_kart.Text = "Kar (Terreno)"
        c_kart_mca.Text = "Utilizza questo metodo per il calcolo"
        c_kart_n_txt.Text = "Coefficiente di forma"
        c_kart_y_txt.Text = "Res. a compr. terreno"
        c_kart_e_txt.Text = "Modulo elastico masso"
        '
        '-- Controlli per il metodo Kar su cls 
        c_tab0_karc.Text = "Kar (Cls)"
        c_karc_mca.Text = "Utilizza questo metodo per il calcolo"
        c_karc_n_txt.Text = "Coefficiente di forma"
        c_karc_y_txt.Text = "Res. a compr. cls"
        c_karc_e_txt.Text = "Modulo elastico masso"
        '
        '-- Controlli per il metodo Berezan su terreno 
        c_tab0_bert.Text = "Berezan (Terreno)"
        c_bert_mca.Text = "Utilizza questo metodo per il calcolo"
        c_gamt_csi_txt.Text = "Coefficiente terreno"
        c_bert_csi_txt.Text = "Coefficiente distanza"
        '
        '-- Controlli per il metodo Young su terreno 
        c_tab0_yout.Text = "Young (Terreno)"
        c_yout_mca.Text = "Utilizza questo metodo per il calcolo"
        c_yout_ks_txt.Text = "Coefficiente terreno"
        '
        '-- Controlli per il metodo Young su roccia
        c_tab0_your.Text = "Young (Roccia)"
        c_your_mca.Text = "Utilizza questo metodo per il calcolo"
        c_your_qc_txt.Text = "Res. a compr. roccia"
        c_your_kq_txt.Text = "Coefficiente roccia"
        '
        '-- Controlli per il metodo Young su Cls
        c_tab0_youc.Text = "Young (Cls)"
        c_youc_mca.Text = "Utilizza questo metodo per il calcolo"
        c_youc_kd_txt.Text = "Rapporto vol. armatura [%]"
        c_youc_tc_txt.Text = "Tempo di maturazione cls"
        c_youc_b_txt.Text = "Spessore cls o c.a."
        c_youc_carm.Text = "Presenza di armatura metallica (c.a.)"
        c_youc_fc_txt.Text = "Res. a compr. cls"
    End Sub ' CtrAggiornaLinguaIt
    '
    '** Aggiorna la lingua in english
    '*********************************************************************
    Private Sub CtrAggiornaLinguaEn()
        '
        '-- Controlli per il metodo Kar su terreno 
        c_tab0_kart.Text = "Kar (Soil)"
        c_kart_mca.Text = "Use this method for the analysis"
        c_kart_n_txt.Text = "Shape factor"
        c_kart_y_txt.Text = "Compressive strength"
        c_kart_e_txt.Text = "Block elastic modulus"
        '
        '-- Controlli per il metodo Kar su cls 
        c_tab0_karc.Text = "Kar (Cls)"
        c_karc_mca.Text = "Use this method for the analysis"
        c_karc_n_txt.Text = "Shape factor"
        c_karc_y_txt.Text = "Compressive strength"
        c_karc_e_txt.Text = "Block elastic modulus"
        '
        '-- Controlli per il metodo Berezan su terreno 
        c_tab0_bert.Text = "Berezan (Soil)"
        c_bert_mca.Text = "Use this method for the analysis"
        c_gamt_csi_txt.Text = "Soil factor"
        c_bert_csi_txt.Text = "Distance factor"
        '
        '-- Controlli per il metodo Young su terreno 
        c_tab0_yout.Text = "Young (Soil)"
        c_yout_mca.Text = "Use this method for the analysis"
        c_yout_ks_txt.Text = "Soil factor"
        '
        '-- Controlli per il metodo Young su roccia
        c_tab0_your.Text = "Young (Rock)"
        c_your_mca.Text = "Use this method for the analysis"
        c_your_qc_txt.Text = "Compressive strength"
        c_your_kq_txt.Text = "Rock factor"
        '
        '-- Controlli per il metodo Young su Cls
        c_tab0_youc.Text = "Young (Concrete)"
        c_youc_mca.Text = "Use this method for the analysis"
        c_youc_kd_txt.Text = "Reinf. volumetric ratio [%]"
        c_youc_tc_txt.Text = "Concrete curing time"
        c_youc_b_txt.Text = "Thickness cls o c.a."
        c_youc_carm.Text = "Presence of reinforcements"
        c_youc_fc_txt.Text = "Compressive strength"
    End Sub ' CtrAggiornaLinguaEn
    '
    '** Crea la relazione e la mostra nel controllo web 
    '*********************************************************************
    Private Sub CreaRelazioneWebCtr()
        '
        '--- crea la relazione 
        Dim rel As RelRelazione = CreaRelazioneDati()
        ' rel is Nothing when there is no analysis data, no triangle data, or m_lt is empty.
        If rel Is Nothing Then
            'Per vuotare il controllo dall'ultimo contenuto attende un po' e solo dopo
            'naviga verso un indirizzo vuoto, altrimenti il precedente contenuto resta come 'fantasma'
            c_web.Stop()
            ' DoEvents can run other queued events of this control, such as the timer tick or a
            ' field change, before the blank page is loaded. The sleep then blocks the UI thread
            ' for 100 ms.
            Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(100)
            Try
                c_web.AllowNavigation = True
            Catch ex As Exception
            End Try
            c_web.Navigate(New Uri("about:blank"))
            Return
        End If
        '
        '--- consente di scrivere direttamente sul brower
        Try
            ' Navigation is opened before each report is written and closed again in
            ' c_web_DocumentCompleted. Any error from these setters is discarded.
            c_web.AllowNavigation = True
            c_web.AllowWebBrowserDrop = True
        Catch ex As Exception
        End Try
        '
        '--- Crea il documento web 
        App.RelApriWebCtr(rel, c_web)
    End Sub ' CreaRelazioneWebCtr
    '
    '** Crea la relazione di verifica
    '*********************************************************************
    Private Function CreaRelazioneDati() As RelRelazione
        '
        '--- controlla l'utilizzo 
        If m_da Is Nothing OrElse m_da.DatiTriangoli Is Nothing OrElse m_lt.Count <= 0 Then Return Nothing
        '
        '--- crea la relazione base 
        Dim selgrt As Integer = c_grt.GriSelRig
        ' Falls back to the summary of all listed groups in three cases: no row is selected, the
        ' row is past the end of m_lt, or the entry of m_lt is not a valid group index for
        ' DatiTriangoli.
        If selgrt < 0 OrElse selgrt > m_lt.Count - 1 OrElse m_lt(selgrt) < 0 OrElse _
           m_lt(selgrt) > m_da.DatiTriangoli.NumeroGruppiTerreno - 1 Then
            Dim rel As New RelRelazione
            Dim oprel As New GeoCadutaMassi3DRelazione.OpzRelazione(rel)
            ' The summary and the detailed report below set the same four unit indices, so both
            ' show lengths, speeds, energies and pressures in the same units.
            oprel.UMSistema.IndiceUnita(UMis.Dimensione.Lunghezza) = 1
            oprel.UMSistema.IndiceUnita(UMis.Dimensione.Velocita) = 2
            oprel.UMSistema.IndiceUnita(UMis.Dimensione.Energia) = 1
            oprel.UMSistema.IndiceUnita(UMis.Dimensione.Pressione) = 6
            Dim parte As New RelEParagrafo(rel)
            If (String.Compare(m_cl, "en", True) = 0) Then
                parte.Inserisci("Summary of the analysis of triangles' sets")
            Else
                parte.Inserisci("Riassunto analisi gruppi di triangoli")
            End If
            ' The whole m_lt list goes into the summary, in list order.
            GeoCadutaMassi3DRelazione.RelazioneStatisticaGruppiTerreno(oprel, m_da, m_lt)
            Return rel
        End If
        '
        '--- Imposta il nome del gruppo 
        Dim nome As String = m_ter(m_lt(selgrt)).Nome
        If String.IsNullOrEmpty(nome) Then
            If (String.Compare(m_cl, "en", True) = 0) Then
                ' Numbered by row position plus one, as in the grid.
                nome = String.Format("Set of triangles {0}", selgrt + 1)
            Else
                nome = String.Format("Gruppo triangoli {0}", selgrt + 1)
            End If
        End If
        '
        '--- crea la relazione base 
        Dim rela As New RelRelazione
        Dim oprela As New GeoCadutaMassi3DRelazione.OpzRelazione(rela)
        oprela.UMSistema.IndiceUnita(UMis.Dimensione.Lunghezza) = 1
        oprela.UMSistema.IndiceUnita(UMis.Dimensione.Velocita) = 2
        oprela.UMSistema.IndiceUnita(UMis.Dimensione.Energia) = 1
        oprela.UMSistema.IndiceUnita(UMis.Dimensione.Pressione) = 6
        Dim parter As New RelEParagrafo(rela)
        ' NumCo is the same count shown in column 1 of the grid. With zero hits, only the group
        ' name and a note are written, and the method data are not passed on.
        If (m_da.DatiTriangoli.GruppoTerreno(m_lt(selgrt)).NumCo > 0) Then
            '
            '--- inserisce l'impatto 
            If (String.Compare(m_cl, "en", True) = 0) Then
                parter.Inserisci("Analysis of impacts - ")
            Else
                parter.Inserisci("Analisi impatti - ")
            End If
            parter.Inserisci(nome)
            ' All six method data objects are passed, active or not. ImpattiFs comes from the
            ' analysis options, not from any field of this control.
            GeoCadutaMassi3DRelazione.RelazioneVerificaImpatti(oprela, m_da, m_lt(selgrt), _
                    m_da.OriOpzioni.ImpattiFs, m_dkt, m_dkc, m_dbt, m_dyt, m_dyr, m_dyc)
        Else
            parter.Inserisci(nome)
            If (String.Compare(m_cl, "en", True) = 0) Then
                parter.Inserisci(" - This type of terrain was not hit.")
            Else
                parter.Inserisci(" - Tipo di terreno non colpito.")
            End If
        End If
        Return rela
    End Function ' CreaRelazioneDati
    '
    '** Segnala che è cambiato un dato 
    '*********************************************************************
    Private Sub SegnalaDatoCambiato()
        ' ISDatoCambiatoEvent is the backing delegate generated for the event; it is Nothing while
        ' there are no subscribers.
        If ISDatoCambiatoEvent Is Nothing Then Return
        '
        '-- Invoca tutti i metodi registrati per la notifica 
        For Each evh As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList
            ' Handlers run one at a time in subscription order. An exception from one propagates
            ' out, and the later handlers are not called.
            evh.Invoke(Me, EventArgs.Empty)
        Next
    End Sub ' SegnalaDatoCambiato
#End Region ' Metodi e Proprietà Private

    '
    '*************************************************************************************
    '** Protected
#Region " Metodi e Proprietà Protette "
    '
    '** Previene eventi non necessari
    '*********************************************************************
    Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
        MyBase.OnVisibleChanged(e)
        ' A pending timer is not restarted. Several visibility changes within 500 ms give a single
        ' report build, and hiding the control does not cancel a pending one.
        If c_tim.Enabled Then Return
        If Me.Visible Then
            ' The tick handler turns the timer off only after the report is built. While
            ' m_eventoff is set it returns first, so the timer keeps firing every 500 ms until the
            ' flag is cleared.
            c_tim.Interval = 500
            c_tim.Enabled = True
        End If
    End Sub ' OnVisibleChanged
    '
    '** Gestisce l'evento OnResize del controllo
    '*********************************************************************
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
    End Sub ' OnResize
#End Region ' Metodi e Proprietà Protette 

    '
    '*************************************************************************************
    '** Eventi 
#Region " Eventi "
    '
    '** controllo di aggiornamento del controllo
    '*********************************************************************
    Private Sub c_tim_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tim.Tick
        '---
        If m_eventoff Then Return
        '
        '--- aggiorna il web
        If Not c_web.IsDisposed Then CreaRelazioneWebCtr()
        '
        '--- disabilita il controllo
        c_tim.Enabled = False
    End Sub ' c_tim_Tick
    '
    '** Selezione del gruppo di terreno 
    '*********************************************************************
    Private Sub c_grt_ISGriSelectedIndexChanged(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriSelectedIndexChangedEventArgs) Handles c_grt.ISGriSelectedIndexChanged
        ' Selection changes made while MasImpostaDati refreshes the grid are ignored; the report
        ' for the final selection is built once at the end of that method.
        If m_eventoff Then Return
        '
        '--- crea la relazione 
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        CreaRelazioneWebCtr()
        ' Listeners are notified only after the report for the new row has been built.
        SegnalaDatoCambiato()
    End Sub ' c_grt_ISGriSelectedIndexChanged
    '
    '** Cambio del metodo di calcolo 
    '*********************************************************************
    Private Sub c_kart_mca_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_kart_mca.CheckedChanged
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dkt Is Nothing Then Return
        ' Comparing first means that setting Checked to the stored value neither rebuilds the
        ' report nor raises ISDatoCambiato.
        If m_dkt.Attivo <> c_kart_mca.Checked Then
            '
            '--- crea la relazione 
            m_dkt.Attivo = c_kart_mca.Checked
            ' Enabled states are updated before the report is built and listeners are told.
            CtrAggiornaAttivi()
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub ' c_kart_mca_CheckedChanged
    '
    '** Modifica il dato sul modulo elastico
    '*********************************************************************
    Private Sub c_kart_e_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_kart_e.ISNumTextChanging
        ' An edit is refused by setting ConsentiModifica to False. While m_eventoff is set, or no
        ' analysis data exists, every value is let through.
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dkt Is Nothing Then Return
        '
        '--- Il dato deve essere maggiore di zero
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub ' c_kart_e_ISNumTextChanging
    ''' <summary>
    ''' Runs after an accepted edit. Without analysis data the value stays only in the field and is
    ''' not copied into m_dkt.
    ''' </summary>
    Private Sub c_kart_e_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_kart_e.ISNumTextChanged
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dkt Is Nothing Then Return
        '
        '--- Se il dato è cambiato notifica la modifica
        If m_dkt.E <> c_kart_e.NumValore Then
            m_dkt.E = c_kart_e.NumValore
            '
            '--- crea la relazione 
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub ' c_kart_e_ISNumTextChanged
    '
    '** Modifica il dato sulla resistenza caratteristica a compressione del masso
    '*********************************************************************
    Private Sub c_kart_y_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_kart_y.ISNumTextChanging
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dkt Is Nothing Then Return
        '
        '--- Il dato deve essere maggiore di zero
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub ' c_kart_y_ISNumTextChanging
    Private Sub c_kart_y_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_kart_y.ISNumTextChanged
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dkt Is Nothing Then Return
        '
        '--- Se il dato è cambiato notifica la modifica
        If m_dkt.Y <> c_kart_y.NumValore Then
            m_dkt.Y = c_kart_y.NumValore
            '
            '--- crea la relazione 
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub ' c_kart_y_ISNumTextChanged
    '
    '** Modifica il dato sul fattore di forma
    '*********************************************************************
    Private Sub c_kart_n_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_kart_n.ISNumTextChanging
        ' Accepts 0.72 to 1 inclusive, the range stated in the shape factor tooltip. 0.71 and 1.01
        ' are both refused.
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dkt Is Nothing Then Return
        '
        '--- Il dato deve essere compreso tra 0.72 e 1
        If e.ValoreNuovo < 0.72 OrElse e.ValoreNuovo > 1 Then e.ConsentiModifica = False
    End Sub ' c_kart_n_ISNumTextChanging
    Private Sub c_kart_n_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_kart_n.ISNumTextChanged
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dkt Is Nothing Then Return
        '
        '--- Se il dato è cambiato notifica la modifica
        If m_dkt.N <> c_kart_n.NumValore Then
            m_dkt.N = c_kart_n.NumValore
            '
            '--- crea la relazione 
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub ' c_kart_n_ISNumTextChanged
    '
    '** Cambio del metodo di calcolo 
    '*********************************************************************
    Private Sub c_karc_mca_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_karc_mca.CheckedChanged
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dkc Is Nothing Then Return
        If m_dkc.Attivo <> c_karc_mca.Checked Then
            '
            '--- crea la relazione 
            m_dkc.Attivo = c_karc_mca.Checked
            CtrAggiornaAttivi()
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub ' c_karc_mca_CheckedChanged
    '
    '** Modifica il dato sul modulo elastico
    '*********************************************************************
    Private Sub c_karc_e_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_karc_e.ISNumTextChanging
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dkc Is Nothing Then Return
        '
        '--- Il dato deve essere maggiore di zero
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub ' c_karc_e_ISNumTextChanging
    Private Sub c_karc_e_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_karc_e.ISNumTextChanged
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dkc Is Nothing Then Return
        '
        '--- Se il dato è cambiato notifica la modifica
        If m_dkc.E <> c_karc_e.NumValore Then
            m_dkc.E = c_karc_e.NumValore
            '
            '--- crea la relazione 
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub ' c_karc_e_ISNumTextChanged
    '
    '** Modifica il dato sulla resistenza caratteristica a compressione del cls
    '*********************************************************************
    Private Sub c_karc_y_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_karc_y.ISNumTextChanging
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dkc Is Nothing Then Return
        '
        '--- Il dato deve essere maggiore di zero
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub ' c_karc_y_ISNumTextChanging
    Private Sub c_karc_y_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_karc_y.ISNumTextChanged
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dkc Is Nothing Then Return
        '
        '--- Se il dato è cambiato notifica la modifica
        If m_dkc.Y <> c_karc_y.NumValore Then
            m_dkc.Y = c_karc_y.NumValore
            '
            '--- crea la relazione 
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub ' c_karc_y_ISNumTextChanged
    '
    '** Modifica il dato sul fattore di forma
    '*********************************************************************
    Private Sub c_karc_n_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_karc_n.ISNumTextChanging
        ' Same inclusive range of 0.72 to 1 as for Kar on soil.
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dkc Is Nothing Then Return
        '
        '--- Il dato deve essere compreso tra 0.72 e 1
        If e.ValoreNuovo < 0.72 OrElse e.ValoreNuovo > 1 Then e.ConsentiModifica = False
    End Sub ' c_karc_n_ISNumTextChanging
    Private Sub c_karc_n_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_karc_n.ISNumTextChanged
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dkc Is Nothing Then Return
        '
        '--- Se il dato è cambiato notifica la modifica
        If m_dkc.N <> c_karc_n.NumValore Then
            m_dkc.N = c_karc_n.NumValore
            '
            '--- crea la relazione 
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub ' c_karc_n_ISNumTextChanged
    '
    '** Cambio del metodo di calcolo 
    '*********************************************************************
    Private Sub c_bert_mca_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bert_mca.CheckedChanged
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dbt Is Nothing Then Return
        If m_dbt.Attivo <> c_bert_mca.Checked Then
            '
            '--- crea la relazione 
            m_dbt.Attivo = c_bert_mca.Checked
            CtrAggiornaAttivi()
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub ' c_bert_mca_CheckedChanged
    '
    '** Modifica il fattore di distanza per Berezan su terreno 
    '*********************************************************************
    Private Sub c_bert_csi_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_bert_csi.ISNumTextChanging
        ' Accepts 1.82 to 2.62 inclusive; for example, 1.8 is refused and 2.0 is accepted.
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dbt Is Nothing Then Return
        '
        '--- Il dato deve essere compreso tra 1.82 e 2.62
        If e.ValoreNuovo < 1.82 OrElse e.ValoreNuovo > 2.62 Then e.ConsentiModifica = False
    End Sub ' c_bert_csi_ISNumTextChanging
    Private Sub c_bert_csi_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_bert_csi.ISNumTextChanged
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dbt Is Nothing Then Return
        '
        '--- Se il dato è cambiato notifica la modifica
        If m_dbt.Csi <> c_bert_csi.NumValore Then
            m_dbt.Csi = c_bert_csi.NumValore
            '
            '--- crea la relazione 
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub ' c_bert_csi_ISNumTextChanged
    '
    '** Modifica il fattore gamma per Berezan su terreno 
    '*********************************************************************
    Private Sub c_bert_gam_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_bert_gam.ISNumTextChanging
        ' The only check on Gamma is that it is above zero; values outside the tooltip table are
        ' accepted.
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dbt Is Nothing Then Return
        '
        '--- Il dato deve essere maggiore di zero
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub ' c_bert_gam_ISNumTextChanging
    Private Sub c_bert_gam_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_bert_gam.ISNumTextChanged
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dbt Is Nothing Then Return
        '
        '--- Se il dato è cambiato notifica la modifica
        If m_dbt.Gamma <> c_bert_gam.NumValore Then
            m_dbt.Gamma = c_bert_gam.NumValore
            '
            '--- crea la relazione 
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub ' c_bert_gam_ISNumTextChanged
    '
    '** Cambio del metodo di calcolo 
    '*********************************************************************
    Private Sub c_yout_mca_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_yout_mca.CheckedChanged
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dyt Is Nothing Then Return
        If m_dyt.Attivo <> c_yout_mca.Checked Then
            '
            '--- crea la relazione 
            m_dyt.Attivo = c_yout_mca.Checked
            CtrAggiornaAttivi()
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub ' c_yout_mca_CheckedChanged
    '
    '** Modifica il fattore Ks per Young su terreno 
    '*********************************************************************
    Private Sub c_yout_ks_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_yout_ks.ISNumTextChanging
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dyt Is Nothing Then Return
        '
        '--- Il dato deve essere maggiore di zero
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub ' c_yout_ks_ISNumTextChanging
    Private Sub c_yout_ks_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_yout_ks.ISNumTextChanged
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dyt Is Nothing Then Return
        '
        '--- Se il dato è cambiato notifica la modifica
        If m_dyt.Ks <> c_yout_ks.NumValore Then
            m_dyt.Ks = c_yout_ks.NumValore
            '
            '--- crea la relazione 
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub ' c_yout_ks_ISNumTextChanged
    '
    '** Cambio del metodo di calcolo 
    '*********************************************************************
    Private Sub c_your_mca_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_your_mca.CheckedChanged
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dyr Is Nothing Then Return
        If m_dyr.Attivo <> c_your_mca.Checked Then
            '
            '--- crea la relazione 
            m_dyr.Attivo = c_your_mca.Checked
            CtrAggiornaAttivi()
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub ' c_your_mca_CheckedChanged
    '
    '** Modifica il fattore Qc per Young su roccia 
    '*********************************************************************
    Private Sub c_your_qc_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_your_qc.ISNumTextChanging
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dyr Is Nothing Then Return
        '
        '--- Il dato deve essere maggiore di zero
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub ' c_your_qc_ISNumTextChanging
    Private Sub c_your_qc_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_your_qc.ISNumTextChanged
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dyr Is Nothing Then Return
        '
        '--- Se il dato è cambiato notifica la modifica
        If m_dyr.Qc <> c_your_qc.NumValore Then
            m_dyr.Qc = c_your_qc.NumValore
            '
            '--- crea la relazione 
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub ' c_your_qc_ISNumTextChanged
    '
    '** Modifica il fattore Kq per Young su roccia 
    '*********************************************************************
    Private Sub c_your_kq_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_your_kq.ISNumTextChanging
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dyr Is Nothing Then Return
        '
        '--- Il dato deve essere maggiore di zero
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub ' c_your_kq_ISNumTextChanging
    Private Sub c_your_kq_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_your_kq.ISNumTextChanged
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dyr Is Nothing Then Return
        '
        '--- Se il dato è cambiato notifica la modifica
        If m_dyr.Kq <> c_your_kq.NumValore Then
            m_dyr.Kq = c_your_kq.NumValore
            '
            '--- crea la relazione 
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub ' c_your_kq_ISNumTextChanged
    '
    '** Cambio del metodo di calcolo 
    '*********************************************************************
    Private Sub c_youc_mca_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_youc_mca.CheckedChanged
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dyc Is Nothing Then Return
        If m_dyc.Attivo <> c_youc_mca.Checked Then
            '
            '--- crea la relazione 
            m_dyc.Attivo = c_youc_mca.Checked
            CtrAggiornaAttivi()
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub ' c_youc_mca_CheckedChanged
    '
    '** Cambio del controllo del cls armato
    '*********************************************************************
    Private Sub c_youc_carm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_youc_carm.CheckedChanged
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dyc Is Nothing Then Return
        ' Armato does not change which fields are enabled, so CtrAggiornaAttivi is not needed
        ' here.
        If m_dyc.Armato <> c_youc_carm.Checked Then
            '
            '--- crea la relazione 
            m_dyc.Armato = c_youc_carm.Checked
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub ' c_youc_carm_CheckedChanged
    '
    '** Modifica il fattore Fc per Young su cls 
    '*********************************************************************
    Private Sub c_youc_fc_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_youc_fc.ISNumTextChanging
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dyc Is Nothing Then Return
        '
        '--- Il dato deve essere maggiore di zero
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub ' c_youc_fc_ISNumTextChanging
    Private Sub c_youc_fc_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_youc_fc.ISNumTextChanged
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dyc Is Nothing Then Return
        '
        '--- Se il dato è cambiato notifica la modifica
        If m_dyc.Fc <> c_youc_fc.NumValore Then
            m_dyc.Fc = c_youc_fc.NumValore
            '
            '--- crea la relazione 
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub ' c_youc_fc_ISNumTextChanged
    '
    '** Modifica il fattore B per Young su cls 
    '*********************************************************************
    Private Sub c_youc_b_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_youc_b.ISNumTextChanging
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dyc Is Nothing Then Return
        '
        '--- Il dato deve essere maggiore di zero
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub ' c_youc_b_ISNumTextChanging
    Private Sub c_youc_b_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_youc_b.ISNumTextChanged
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dyc Is Nothing Then Return
        '
        '--- Se il dato è cambiato notifica la modifica
        If m_dyc.B <> c_youc_b.NumValore Then
            m_dyc.B = c_youc_b.NumValore
            '
            '--- crea la relazione 
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub ' c_youc_b_ISNumTextChanged
    '
    '** Modifica il fattore tc per Young su cls 
    '*********************************************************************
    Private Sub c_youc_tc_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_youc_tc.ISNumTextChanging
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dyc Is Nothing Then Return
        '
        '--- Il dato deve essere maggiore di zero
        If e.ValoreNuovo <= 0 Then e.ConsentiModifica = False
    End Sub ' c_youc_tc_ISNumTextChanging
    Private Sub c_youc_tc_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_youc_tc.ISNumTextChanged
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dyc Is Nothing Then Return
        '
        '--- Se il dato è cambiato notifica la modifica
        If m_dyc.Tc <> c_youc_tc.NumValore Then
            m_dyc.Tc = c_youc_tc.NumValore
            '
            '--- crea la relazione 
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub ' c_youc_tc_ISNumTextChanged
    '
    '** Modifica il fattore kd per Young su cls 
    '*********************************************************************
    Private Sub c_youc_kd_ISNumTextChanging(ByVal sender As System.Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_youc_kd.ISNumTextChanging
        ' Zero is accepted here, unlike the other Young concrete fields, which must be above zero.
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dyc Is Nothing Then Return
        '
        '--- Il dato deve essere maggiore o uguale a zero
        If e.ValoreNuovo < 0 Then e.ConsentiModifica = False
    End Sub ' c_youc_kd_ISNumTextChanging
    Private Sub c_youc_kd_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_youc_kd.ISNumTextChanged
        If m_eventoff Then Return
        If m_da Is Nothing OrElse m_da.DatiSezioni Is Nothing Then Return
        If m_dyc Is Nothing Then Return
        '
        '--- Se il dato è cambiato notifica la modifica
        If m_dyc.Kd <> c_youc_kd.NumValore Then
            m_dyc.Kd = c_youc_kd.NumValore
            '
            '--- crea la relazione 
            CreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub ' c_youc_kd_ISNumTextChanged
    '
    '** Previene che venga messo del codice html nel browser
    '*********************************************************************
    Private Sub c_web_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles c_web.DocumentCompleted
        ' Once the report has loaded, link clicks and dropped files can no longer navigate away
        ' from it. CreaRelazioneWebCtr reopens navigation before writing the next report, and
        ' errors from these setters are discarded.
        Try
            c_web.AllowNavigation = False
            c_web.AllowWebBrowserDrop = False
        Catch ex As Exception
        End Try
    End Sub ' c_web_DocumentCompleted
#End Region ' Eventi 
End Class
