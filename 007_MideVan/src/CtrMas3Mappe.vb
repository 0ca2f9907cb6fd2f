' Shows a slope map and an isoline map in a CAD view, a grid of per-group statistics, and a report
' for the selected group in a web browser, with labels in English or Italian. MasImpostaDati
' stores the data, refills the grid through CtrAggiorna, redraws through CtrDisegna and rebuilds
' the report through CreaRelazioneWebCtr, in that order, so the report reads a grid selection that
' already matches the new data. The shared flag m_eventoff makes every handler exit while the code
' itself changes the grid, the combo or the spinners. User changes to drawing options redraw the
' maps, and a grid row change rebuilds the report and raises ISDatoCambiato. Most actions do
' nothing until an analysis with DatiTriangoli has been supplied.
Option Strict On
Option Explicit On 

''' <summary>
''' Controllo che visualizza le tre mappe di un versante nel programma GeoCadutaMassi3D.
''' </summary>
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrMas3Mappe

    ''' <summary>
    ''' Raised only by SegnalaDatoCambiato, which runs only when the user picks a grid row while
    ''' m_eventoff is False, so MasImpostaDati and MasAttivaTerreno never raise it.
    ''' </summary>
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' While True, every event handler below exits at once, and so does the timer tick, which then
    ''' keeps firing until the flag clears. It is set around programmatic updates in the
    ''' constructor, MasImpostaDati, MasAttivaTerreno and CtrImposta.
    ''' </summary>
    Dim m_eventoff As Boolean

    ''' <summary>
    ''' The profile, terrain list, detachment points and analysis are stored exactly as given to
    ''' MasImpostaDati and stay Nothing until then.
    ''' </summary>
    Dim m_dp As GeoCadutaMassi3D.DatiProfilo
    ''' <summary>
    ''' Indexed by the same group number as DatiTriangoli.GruppoTerreno in CtrAggiorna and
    ''' CreaRelazioneDati, where row i of the grid reads m_ter(i).Nome.
    ''' </summary>
    Dim m_ter As List(Of GeoCadutaMassi2D.DatiTerreno)
    Dim m_pud As List(Of GeoCadutaMassi3D.DatiPuntoDisgaggio)
    Dim m_da As GeoCadutaMassi3D.DatiAnalisi
    Dim m_opzdp As GeoCadutaMassi3DDisegnoCad.OpzioniProfilo
    Dim m_opzdi As GeoCadutaMassi3DDisegnoCad.OpzioniIsolinee
    ''' <summary>
    ''' Only "en", compared case-insensitively, selects English. Any other value, including Nothing,
    ''' gives Italian.
    ''' </summary>
    Dim m_cl As String 'Codice lingua

    Public Sub New()

        ' At design time the check runs before the control is built.
        If System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Designtime Then
            FlightControl.LaunchStatusCheck(Me.GetType, Me, True)
        End If

        ' Raised before InitializeComponent so that value changes made by the designer code and by
        ' CtrImposta do not reach the handlers.
        m_eventoff = True

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiunge il codice di inizializzazione dopo la chiamata a InitializeComponent()
        m_dp = Nothing
        m_ter = Nothing
        m_pud = Nothing
        m_da = Nothing

        ' Default option objects. The six-argument MasImpostaDati replaces both, and the
        ' four-argument overload passes the current ones back in.
        m_opzdp = New GeoCadutaMassi3DDisegnoCad.OpzioniProfilo
        m_opzdp.UMSistema.IndiceUnita(UMis.Dimensione.Lunghezza) = 1

        m_opzdi = New GeoCadutaMassi3DDisegnoCad.OpzioniIsolinee
        m_opzdi.UMSistema.IndiceUnita(UMis.Dimensione.Lunghezza) = 1
        m_opzdi.UMSistema.IndiceUnita(UMis.Dimensione.Energia) = 2
        m_opzdi.UMSistema.IndiceUnita(UMis.Dimensione.Velocita) = 1

        ' CtrImposta runs with the flag still True. CtrDisegna(True) then runs with all data
        ' Nothing, so both draw routines exit and only the empty layers are zoomed.
        CtrImposta()
        m_eventoff = False
        CtrDisegna(True)
    End Sub

    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), _
    ComponentModel.Browsable(False)> _
    Public Property CodiceLingua() As String
        Get
            Return m_cl
        End Get
        Set(ByVal value As String)
            ' Changing the language rebuilds the grid headers and combo items. This sets the chart
            ' type back to index 0 and selects grid row 0. The report and the static labels are
            ' then rewritten in the new language.
            m_cl = value
            CtrImposta()
            CreaRelazioneWebCtr()
            ' forza True so Italian texts are written too, replacing English ones left by an
            ' earlier setting.
            CtrAggiornaLingua(True)
        End Set
    End Property

    ''' <summary>
    ''' Dati del profilo del versante.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), _
    ComponentModel.Browsable(False)> _
    Public ReadOnly Property MasDatiProfilo() As GeoCadutaMassi3D.DatiProfilo
        Get
            Return m_dp
        End Get
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), _
    ComponentModel.Browsable(False)> _
    Public ReadOnly Property MasDatiTerreni() As List(Of GeoCadutaMassi2D.DatiTerreno)
        Get
            Return m_ter
        End Get
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), _
    ComponentModel.Browsable(False)> _
    Public ReadOnly Property MasDatiDisgaggio() As List(Of GeoCadutaMassi3D.DatiPuntoDisgaggio)
        Get
            Return m_pud
        End Get
    End Property
    ''' <summary>
    ''' Dati di analisi
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), _
    ComponentModel.Browsable(False)> _
    Public ReadOnly Property MasDatiAnalisi() As GeoCadutaMassi3D.DatiAnalisi
        Get
            Return m_da
        End Get
    End Property

    ''' <summary>
    ''' Opzioni per il disegno del profilo.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), _
    ComponentModel.Browsable(False)> _
    Public ReadOnly Property MasOpzioniDisegnoProfilo() As GeoCadutaMassi3DDisegnoCad.OpzioniProfilo
        Get
            Return m_opzdp
        End Get
    End Property
    ''' <summary>
    ''' Opzioni per il disegno delle isolinee.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), _
    ComponentModel.Browsable(False)> _
    Public ReadOnly Property MasOpzioniDisegnoIsolinee() As GeoCadutaMassi3DDisegnoCad.OpzioniIsolinee
        Get
            Return m_opzdi
        End Get
    End Property
    ''' <summary>
    ''' Indice del terreno attivo
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden), _
    ComponentModel.Browsable(False)> _
    Public ReadOnly Property MasTerrenoAttivo() As Integer
        Get
            ' CreaRelazioneDati treats a value below zero, or past the last group, as no selection
            ' and then shows the summary of all groups.
            Return c_grt.GriSelRig
        End Get
    End Property

    ''' <summary>
    ''' Imposta i dati di un terreno.
    ''' </summary>
    Public Sub MasImpostaDati(ByVal dp As GeoCadutaMassi3D.DatiProfilo, _
        ByVal ter As List(Of GeoCadutaMassi2D.DatiTerreno), _
        ByVal pud As List(Of GeoCadutaMassi3D.DatiPuntoDisgaggio), _
        ByVal da As GeoCadutaMassi3D.DatiAnalisi)
        ' Reuses the current option objects, so options set earlier survive a data refresh.
        MasImpostaDati(dp, ter, pud, da, m_opzdp, m_opzdi)
    End Sub
    Public Sub MasImpostaDati(ByVal dp As GeoCadutaMassi3D.DatiProfilo, _
        ByVal ter As List(Of GeoCadutaMassi2D.DatiTerreno), _
        ByVal pud As List(Of GeoCadutaMassi3D.DatiPuntoDisgaggio), _
        ByVal da As GeoCadutaMassi3D.DatiAnalisi, _
        ByVal opzdp As GeoCadutaMassi3DDisegnoCad.OpzioniProfilo, _
        ByVal opzdi As GeoCadutaMassi3DDisegnoCad.OpzioniIsolinee)

        ' Stored before the refresh because CtrAggiorna, the draw routines and the report all read
        ' these fields rather than parameters.
        m_dp = dp
        m_ter = ter
        m_pud = pud
        m_da = da

        m_opzdp = opzdp
        m_opzdi = opzdi

        ' With the flag up, row activations inside CtrAggiorna do not rebuild the report once per
        ' change. It is rebuilt once, at the end.
        m_eventoff = True

        ' Nothing keeps the currently selected row, moved to the last row if the new data have
        ' fewer groups.
        CtrAggiorna(Nothing)
        m_eventoff = False
        ' True zooms the view to fit the new drawing.
        CtrDisegna(True)

        ' Built after the grid refresh so that GriSelRig refers to a row of the new data.
        CreaRelazioneWebCtr()

    End Sub

    ''' <summary>
    ''' imposta indice terreno
    ''' </summary>
    ''' <param name="igrt"></param>
    Public Sub MasAttivaTerreno(ByVal igrt As Integer)
        ' Requires DatiTriangoli, like CtrAggiorna and the report.
        If m_da Is Nothing Then Exit Sub
        ' Without triangles there is no grid content to select, so the call is ignored.
        If m_da.DatiTriangoli Is Nothing Then Exit Sub
        m_eventoff = True
        ' An index past the end selects the last row, and a negative one leaves the selection as
        ' it was. For example, with 5 groups, 7 selects row 4. The maps are not redrawn and
        ' ISDatoCambiato is not raised.
        CtrAggiorna(igrt)
        m_eventoff = False
        CreaRelazioneWebCtr()
    End Sub

    ''' <summary>
    ''' Imposta il controllo.
    ''' </summary>
    Private Sub CtrImposta()

        ' Drawing is suspended while the two layers used by CtrDisegna are created, if missing,
        ' and configured.
        c_cad.CadSospendiDisegno = True
        '
        If Not c_cad.CadLivelli.Contiene("Profilo") Then
            ' A layer is created only the first time. Later calls, such as from CodiceLingua, only
            ' reset its three states.
            c_cad.CadLivelli.Crea("Profilo", False)
        End If
        c_cad.CadLivelli.StatoIntrappolabile("Profilo") = False
        c_cad.CadLivelli.StatoSelezionabile("Profilo") = False
        c_cad.CadLivelli.StatoLeggibile("Profilo") = False
        '
        If Not c_cad.CadLivelli.Contiene("Isolinee") Then
            c_cad.CadLivelli.Crea("Isolinee", False)
        End If
        c_cad.CadLivelli.StatoIntrappolabile("Isolinee") = False
        c_cad.CadLivelli.StatoSelezionabile("Isolinee") = False
        c_cad.CadLivelli.StatoLeggibile("Isolinee") = False

        c_cad.CadSospendiDisegno = False

        c_grt.GriSolaLettura = True
        c_grt.GriMostraSempreSelezione = True
        ' The 8 matches the eight columns configured below, indexes 0 to 7, which CtrAggiorna
        ' fills by the same indexes.
        c_grt.GriImposta(0, 8, False)


        ' Column 0 holds the group name, written by CtrAggiorna with GriValoreStringa.
        If String.Compare(m_cl, "en", True) = 0 Then
            c_grt.GriTitoloColonne(0).Titolo = "name"
            c_grt.GriTitoloColonne(0).Descrizione = "Group's name"
        Else
            c_grt.GriTitoloColonne(0).Titolo = "nome"
            c_grt.GriTitoloColonne(0).Descrizione = "Nome del gruppo"
        End If

        c_grt.GriTitoloColonne(0).Larghezza = 160
        c_grt.GriTitoloColonne(0).TipoDato = CtrGriStringhe.TabTipoDato.Stringa

        ' Column 1 holds the transit count, which CtrAggiorna formats as text, so its type is
        ' Stringa, not Numero.
        If String.Compare(m_cl, "en", True) = 0 Then
            c_grt.GriTitoloColonne(1).Titolo = "n°"
            c_grt.GriTitoloColonne(1).Descrizione = "Number of intercepted paths (flying, hitting or stopped)"
        Else
            c_grt.GriTitoloColonne(1).Titolo = "n°"
            c_grt.GriTitoloColonne(1).Descrizione = "Numero di massi transitati (sorvolano, colpiscono o fermi)"
        End If

        c_grt.GriTitoloColonne(1).Larghezza = 60
        c_grt.GriTitoloColonne(1).TipoDato = CtrGriStringhe.TabTipoDato.Stringa

        If String.Compare(m_cl, "en", True) = 0 Then
            c_grt.GriTitoloColonne(2).Titolo = "H min"
            c_grt.GriTitoloColonne(2).Descrizione = "Minimum height over the slope's profile"
        Else
            c_grt.GriTitoloColonne(2).Titolo = "H min"
            c_grt.GriTitoloColonne(2).Descrizione = "Altezza minima sul versante"
        End If

        c_grt.GriTitoloColonne(2).Larghezza = 80
        ' Numeric columns 2 to 7 carry a quantity and a unit index so the grid can format values
        ' in units. Rounding is by significant digits with the Decimali setting of 2.
        c_grt.GriTitoloColonne(2).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_grt.GriTitoloColonne(2).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        c_grt.GriTitoloColonne(2).TipoDatoIndiceUnita = 1
        c_grt.GriTitoloColonne(2).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_grt.GriTitoloColonne(2).TipoDatoOpzioniNumero.Decimali = 2


        If String.Compare(m_cl, "en", True) = 0 Then
            c_grt.GriTitoloColonne(3).Titolo = "H max"
            c_grt.GriTitoloColonne(3).Descrizione = "Maximum height over the slope's profile"
        Else
            c_grt.GriTitoloColonne(3).Titolo = "H max"
            c_grt.GriTitoloColonne(3).Descrizione = "Altezza massima sul versante"
        End If

        c_grt.GriTitoloColonne(3).Larghezza = 80
        c_grt.GriTitoloColonne(3).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_grt.GriTitoloColonne(3).TipoDatoGrandezza = UMisGrandezza.Lunghezza
        c_grt.GriTitoloColonne(3).TipoDatoIndiceUnita = 1
        c_grt.GriTitoloColonne(3).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_grt.GriTitoloColonne(3).TipoDatoOpzioniNumero.Decimali = 2


        If String.Compare(m_cl, "en", True) = 0 Then
            c_grt.GriTitoloColonne(4).Titolo = "V min"
            c_grt.GriTitoloColonne(4).Descrizione = "Minimum translational speed"
        Else
            c_grt.GriTitoloColonne(4).Titolo = "V min"
            c_grt.GriTitoloColonne(4).Descrizione = "Minima velocità di traslazione"
        End If

        c_grt.GriTitoloColonne(4).Larghezza = 80
        c_grt.GriTitoloColonne(4).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_grt.GriTitoloColonne(4).TipoDatoGrandezza = UMisGrandezza.Velocita
        ' The speed columns use unit index 2, while the length and energy columns use 1.
        c_grt.GriTitoloColonne(4).TipoDatoIndiceUnita = 2
        c_grt.GriTitoloColonne(4).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_grt.GriTitoloColonne(4).TipoDatoOpzioniNumero.Decimali = 2

        If String.Compare(m_cl, "en", True) = 0 Then
            c_grt.GriTitoloColonne(5).Titolo = "V max"
            c_grt.GriTitoloColonne(5).Descrizione = "Maximum translational speed"
        Else
            c_grt.GriTitoloColonne(5).Titolo = "V max"
            c_grt.GriTitoloColonne(5).Descrizione = "Massima velocità di traslazione"
        End If

        c_grt.GriTitoloColonne(5).Larghezza = 80
        c_grt.GriTitoloColonne(5).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_grt.GriTitoloColonne(5).TipoDatoGrandezza = UMisGrandezza.Velocita
        c_grt.GriTitoloColonne(5).TipoDatoIndiceUnita = 2
        c_grt.GriTitoloColonne(5).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_grt.GriTitoloColonne(5).TipoDatoOpzioniNumero.Decimali = 2

        If String.Compare(m_cl, "en", True) = 0 Then
            c_grt.GriTitoloColonne(6).Titolo = "E min"
            c_grt.GriTitoloColonne(6).Descrizione = "Minimum translational energy"
        Else
            c_grt.GriTitoloColonne(6).Titolo = "E min"
            c_grt.GriTitoloColonne(6).Descrizione = "Minima energia traslazionale"
        End If

        c_grt.GriTitoloColonne(6).Larghezza = 80
        c_grt.GriTitoloColonne(6).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_grt.GriTitoloColonne(6).TipoDatoGrandezza = UMisGrandezza.Energia
        c_grt.GriTitoloColonne(6).TipoDatoIndiceUnita = 1
        c_grt.GriTitoloColonne(6).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_grt.GriTitoloColonne(6).TipoDatoOpzioniNumero.Decimali = 2

        If String.Compare(m_cl, "en", True) = 0 Then
            c_grt.GriTitoloColonne(7).Titolo = "E max"
            c_grt.GriTitoloColonne(7).Descrizione = "Maximum translational energy"
        Else
            c_grt.GriTitoloColonne(7).Titolo = "E max"
            c_grt.GriTitoloColonne(7).Descrizione = "Massima energia traslazionale"
        End If
        c_grt.GriTitoloColonne(7).Larghezza = 80
        c_grt.GriTitoloColonne(7).TipoDato = CtrGriStringhe.TabTipoDato.Numero
        c_grt.GriTitoloColonne(7).TipoDatoGrandezza = UMisGrandezza.Energia
        c_grt.GriTitoloColonne(7).TipoDatoIndiceUnita = 1
        c_grt.GriTitoloColonne(7).TipoDatoOpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        c_grt.GriTitoloColonne(7).TipoDatoOpzioniNumero.Decimali = 2


        ' The order of these five items must match the Select Case in DisegnaIsolinee: 0 energy, 1
        ' speed, 2 height, 3 paths transited, 4 paths stopped.
        c_tipgra.BeginUpdate()
        c_tipgra.Items.Clear()

        If String.Compare(m_cl, "en", True) = 0 Then
            c_tipgra.Items.Add("Energy")
            c_tipgra.Items.Add("Speed")
            c_tipgra.Items.Add("Height")

            c_tipgra.Items.Add("Number of intercepted paths")
            c_tipgra.Items.Add("Number of path endpoints")

        Else
            c_tipgra.Items.Add("Energia")
            c_tipgra.Items.Add("Velocità")
            c_tipgra.Items.Add("Altezza")

            c_tipgra.Items.Add("Numero massi transitati")
            c_tipgra.Items.Add("Numero massi fermi")

        End If

        ' With m_eventoff False this fires SelectedIndexChanged, which redraws only if
        ' DatiTriangoli is set.
        c_tipgra.SelectedIndex = 0
        c_tipgra.EndUpdate()

        ' Saves and restores the caller's flag so that CtrImposta works both from the constructor,
        ' with the flag True, and from CodiceLingua, with it False.
        Dim evoff As Boolean = m_eventoff
        m_eventoff = True
        ' Forces row 0 without firing the grid selection handler.
        CtrAggiorna(0)
        m_eventoff = evoff

    End Sub
    ''' <summary>
    ''' Aggiorna il controllo.
    ''' </summary>
    ''' <param name="sgrt"></param>
    Private Sub CtrAggiorna(ByVal sgrt As Integer?)
        ' Without triangles the grid is disabled and emptied, and the row argument is ignored.
        If (m_da Is Nothing) OrElse (m_da.DatiTriangoli Is Nothing) Then
            c_grt.Enabled = False
            c_grt.GriNumRig = 0
            Exit Sub
        End If
        c_grt.Enabled = True
        '
        Dim iy As Integer
        ' Read before the row count is reassigned below, so Nothing keeps the row selected before
        ' the refresh.
        If sgrt Is Nothing Then
            iy = c_grt.GriSelRig
        Else
            iy = CInt(sgrt)
        End If
        '
        c_grt.GriNumRig = m_da.DatiTriangoli.NumeroGruppiTerreno
        For i As Integer = 0 To m_da.DatiTriangoli.NumeroGruppiTerreno - 1
            ' Alternating shading: rows 0, 2, 4 and so on get black text on lavender, and odd rows
            ' use the grid defaults.
            If i Mod 2 = 0 Then
                c_grt.GriTitoloRighe(i).UsaColoriCelle = True
                c_grt.GriTitoloRighe(i).ColTestoCelle = Color.Black
                c_grt.GriTitoloRighe(i).ColSfondoCelle = Color.Lavender
            Else
                c_grt.GriTitoloRighe(i).UsaColoriCelle = False
            End If
            '
            Dim tnm As String = m_ter(i).Nome
            ' A group with no name is shown as "Gruppo" plus its 1-based number, for example index
            ' 2 gives "Gruppo 3". This fallback is Italian in both languages, unlike the one in
            ' CreaRelazioneDati.
            If String.IsNullOrEmpty(tnm) Then
                tnm = String.Format("Gruppo {0}", i + 1)
            End If
            c_grt.GriTitoloRighe(i).Titolo = (i + 1).ToString
            c_grt.GriTitoloRighe(i).Descrizione = tnm
            '
            c_grt.GriValoreStringa(i, 0) = tnm
            c_grt.GriValoreStringa(i, 1) = String.Format("{0}", m_da.DatiTriangoli.GruppoTerreno(i).NumTr)
            ' Columns 2 to 7 take min/max pairs: height over the profile, translational speed and
            ' translational energy.
            c_grt.GriValoreNumero(i, 2) = m_da.DatiTriangoli.GruppoTerreno(i).TrMinHpr
            c_grt.GriValoreNumero(i, 3) = m_da.DatiTriangoli.GruppoTerreno(i).TrMaxHpr
            c_grt.GriValoreNumero(i, 4) = m_da.DatiTriangoli.GruppoTerreno(i).TrMinVtr
            c_grt.GriValoreNumero(i, 5) = m_da.DatiTriangoli.GruppoTerreno(i).TrMaxVtr
            c_grt.GriValoreNumero(i, 6) = m_da.DatiTriangoli.GruppoTerreno(i).TrMinEcin
            c_grt.GriValoreNumero(i, 7) = m_da.DatiTriangoli.GruppoTerreno(i).TrMaxEcin

        Next
        ' Clamps the wanted row. With 3 rows, iy = 5 selects row 2, iy = 1 selects row 1, and iy =
        ' -1 selects nothing new. With zero rows no branch runs.
        If (iy > c_grt.GriNumRig - 1) AndAlso (c_grt.GriNumRig > 0) Then
            c_grt.GriAttivaRiga(c_grt.GriNumRig - 1)
        ElseIf iy >= 0 AndAlso iy < c_grt.GriNumRig Then
            c_grt.GriAttivaRiga(iy)
        End If
    End Sub


#Region "Lingua"
    ''' <summary>
    ''' Aggiorna i testi del controllo nella lingua impostata.
    ''' </summary>
    ''' <param name="forza"></param>
    Private Sub CtrAggiornaLingua(ByVal forza As Boolean)

        ' English texts are always applied when the code is "en". Italian ones are written only
        ' when forza is True, which is what CodiceLingua passes.
        If String.Compare(m_cl, "en", True) = 0 Then
            CtrAggiornaLinguaEn()
        Else
            If forza Then
                CtrAggiornaLinguaIt()
            End If
        End If

    End Sub
    Private Sub CtrAggiornaLinguaIt()

        c_tab0_0.Text = "Grafici"
        c_cmcad_ott.Text = "Ottimizza"
        c_cmcad_espjpg.Text = "Salva JPG"
        c_cmcad_espdxf.Text = "Salva DXF"
        c_tab0_1.Text = "Tabelle"
        c_cmcad_appjpg.Text = "Copia JPG"
    End Sub
    Private Sub CtrAggiornaLinguaEn()

        c_tab0_0.Text = "Charts"
        c_cmcad_ott.Text = "Zoom All"
        c_cmcad_espjpg.Text = "Save as  JPG"
        c_cmcad_espdxf.Text = "Save as  DXF"
        c_tab0_1.Text = "Tables"
        c_cmcad_appjpg.Text = "Copy JPG"
    End Sub
#End Region

    ''' <summary>
    ''' Disegna il controllo.
    ''' </summary>
    Private Sub CtrDisegna(ByVal ott As Boolean)
        ' Rebuilds the whole drawing from scratch: layers and styles are emptied, the profile goes
        ' on layer "Profilo", then the isolines go on "Isolinee".
        c_cad.CadSospendiDisegno = True

        c_cad.CadSvuotaLivelliEStili()
        '
        Try
            '
            c_cad.CadLivelli.Attiva("Profilo")
            DisegnaProfilo(c_cad)
            '
            c_cad.CadLivelli.Attiva("Isolinee")
            DisegnaIsolinee(c_cad)

            ' Callers pass False when only text or line coefficients change, so the user's zoom is
            ' kept, and True for new data or a new chart type.
            If ott Then
                c_cad.CadVistaOttimizza()
            End If
        Catch ex As Exception
            c_cad.CadSvuotaLivelliEStili()
            c_cad.CadLivelli.Crea("Errore", True)
            c_cad.CadDisegnaTesto(G2dPunto.Zero, ex.Message, 0, G2d.Allineamento.Centrato, Color.Black)
            c_cad.CadVistaOttimizza()
        End Try
        ' Reached after both the normal and the error path, so drawing resumes either way.
        c_cad.CadSospendiDisegno = False
    End Sub


    ''' <summary>
    ''' Disegna la mappa del versante.
    ''' </summary>
    ''' <param name="dis"></param>
    Private Sub DisegnaProfilo(ByVal dis As ICadDisegno)

        ' The profile map needs the profile, terrains and detachment points. m_da may still be
        ' Nothing and is passed on as is.
        If m_dp Is Nothing Then Exit Sub

        If m_ter Is Nothing Then Exit Sub

        If m_pud Is Nothing Then Exit Sub


        ' Coefficients are floored at 0.01, so a spinner at 0 draws at 0.01. The same two spinners
        ' also scale the isolines.
        m_opzdp.CoefficienteTesti = Math.Max(c_coetes.Value, 0.01)
        m_opzdp.CoefficienteLinee = Math.Max(c_coelin.Value, 0.01)
        '
        m_opzdp.Prefisso = "Profilo"
        m_opzdp.Traslazione = New G2dVettore(0, 0)
        ' The map area is the XY footprint of the profile's 3D limits. The Z bounds are dropped.
        Dim r3d As G3dRett = m_dp.Limiti
        Dim r2d As New G2dRett(r3d.MinX, r3d.MinY, r3d.MaxX, r3d.MaxY)
        GeoCadutaMassi3DDisegnoCad.DisegnaMappaVersante(m_dp, m_ter, m_pud, m_da, dis, r2d, m_opzdp)


    End Sub
    ''' <summary>
    ''' Disegna le isolinee.
    ''' </summary>
    ''' <param name="dis"></param>
    Private Sub DisegnaIsolinee(ByVal dis As ICadDisegno)

        ' Isolines need only the triangle data, and the profile is optional here.
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiTriangoli Is Nothing Then Exit Sub

        ' Maps the combo index to the isoline quantity in the same order as the items added in
        ' CtrImposta. An index outside 0 to 4 leaves the previous TipoGrafico.
        Select Case c_tipgra.SelectedIndex
            Case 0
                m_opzdi.TipoGrafico = GeoCadutaMassi3DDisegnoCad.ClasseIsolinea.Energia
            Case 1
                m_opzdi.TipoGrafico = GeoCadutaMassi3DDisegnoCad.ClasseIsolinea.Velocita
            Case 2
                m_opzdi.TipoGrafico = GeoCadutaMassi3DDisegnoCad.ClasseIsolinea.Altezza
            Case 3
                m_opzdi.TipoGrafico = GeoCadutaMassi3DDisegnoCad.ClasseIsolinea.NumeroMassiTransitati
            Case 4
                m_opzdi.TipoGrafico = GeoCadutaMassi3DDisegnoCad.ClasseIsolinea.NumeroMassiFermi
        End Select

        m_opzdi.OpzTesto.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative

        ' Decimal places for isoline labels come from c_ncs, converted with CInt and floored at 0.
        m_opzdi.OpzTesto.OpzioniNumero.Decimali = Math.Max(CInt(c_ncs.Value), 0)
        m_opzdi.CoefficienteTesti = Math.Max(c_coetes.Value, 0.01)
        m_opzdi.CoefficienteLinee = Math.Max(c_coelin.Value, 0.01)
        '   
        m_opzdi.Prefisso = "Isolinee"
        m_opzdi.Traslazione = New G2dVettore(0, 0)
        ' Without a profile the isolines are framed in a fixed 10000 by 10000 area from the
        ' origin. Otherwise they use the same footprint as the profile map.
        Dim r2d As New G2dRett(0, 0, 10000, 10000)
        If Not m_dp Is Nothing Then
            Dim r3d As G3dRett = m_dp.Limiti
            r2d = New G2dRett(r3d.MinX, r3d.MinY, r3d.MaxX, r3d.MaxY)
        End If
        GeoCadutaMassi3DDisegnoCad.DisegnaMappaIsolinee(m_da, dis, r2d, m_opzdi)
    End Sub

    Private Sub CreaRelazioneWebCtr()
        ' Nothing means there are no triangle data. The browser is then stopped and sent to a
        ' blank page instead of a report.
        Dim rel As RelRelazione = CreaRelazioneDati()
        If rel Is Nothing Then
            c_web.Stop()
            ' Lets pending browser messages run and waits 100 ms after Stop before navigating.
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(100)
            Try
                ' Navigation must be allowed before each load because c_web_DocumentCompleted
                ' turns it off once a page has loaded. Errors from setting it are ignored.
                c_web.AllowNavigation = True
            Catch ex As Exception
            End Try
            c_web.Navigate(New Uri("about:blank"))
        Else
            Try
                c_web.AllowNavigation = True
                c_web.AllowWebBrowserDrop = True
            Catch ex As Exception
            End Try
            ' The report is handed to App.RelApriWebCtr, which loads it into c_web.
            MideVan.App.RelApriWebCtr(rel, c_web)

        End If
    End Sub
    ''' <summary>
    ''' Crea la relazione in base ai dati.
    ''' </summary>
    Private Function CreaRelazioneDati() As RelRelazione
        ' Returns Nothing without triangle data, which CreaRelazioneWebCtr turns into a blank
        ' page.
        If m_da Is Nothing Then Return Nothing
        If m_da.DatiTriangoli Is Nothing Then Return Nothing
        '
        Dim sgr As Integer = c_grt.GriSelRig
        '
        If sgr < 0 OrElse sgr > m_da.DatiTriangoli.NumeroGruppiTerreno - 1 Then
            Dim relr As New RelRelazione
            Dim opz As New GeoCadutaMassi3DRelazione.OpzRelazione(relr)
            ' The same unit indexes are set for both report kinds, so the summary and the
            ' per-group tables show the same units.
            opz.UMSistema.IndiceUnita(UMis.Dimensione.Lunghezza) = 1
            opz.UMSistema.IndiceUnita(UMis.Dimensione.Energia) = 2
            opz.UMSistema.IndiceUnita(UMis.Dimensione.Velocita) = 1
            opz.UMSistema.IndiceUnita(UMis.Dimensione.Massa) = 6
            Dim ps As New RelEParagrafo(relr)


            If String.Compare(m_cl, "en", True) = 0 Then
                ps.Inserisci("Summary of the analysis of triangles' set")
            Else
                ps.Inserisci("Riassunto analisi gruppi di triangoli")
            End If

            GeoCadutaMassi3DRelazione.RelazioneStatisticaGruppiTerreno(opz, m_da, Nothing)
            Return relr
        End If
        '
        Dim gnm As String = m_ter(sgr).Nome
        If String.IsNullOrEmpty(gnm) Then
            If String.Compare(m_cl, "en", True) = 0 Then
                gnm = String.Format("Triangle set {0}", sgr + 1)
            Else
                gnm = String.Format("Gruppo triangoli {0}", sgr + 1)
            End If

        End If

        Dim rel As New RelRelazione
        Dim ope As New GeoCadutaMassi3DRelazione.OpzRelazione(rel)
        ope.UMSistema.IndiceUnita(UMis.Dimensione.Lunghezza) = 1
        ope.UMSistema.IndiceUnita(UMis.Dimensione.Energia) = 2
        ope.UMSistema.IndiceUnita(UMis.Dimensione.Velocita) = 1
        ope.UMSistema.IndiceUnita(UMis.Dimensione.Massa) = 6
        Dim par As New RelEParagrafo(rel)
        ' A group with DatiGeometria above zero gets the full statistics table. Zero or less gives
        ' only its name and a note that this terrain type is not used on the slope.
        If m_da.DatiGeometria(sgr) > 0 Then
            If String.Compare(m_cl, "en", True) = 0 Then
                par.Inserisci("Summary table of statistical analysis - ")
            Else
                par.Inserisci("Tabella riassuntiva analisi statistica - ")
            End If
            par.Inserisci(gnm)
            GeoCadutaMassi3DRelazione.RelazioneStatisticaGruppoTerreno(ope, m_da, sgr)
        Else
            par.Inserisci(gnm)
            If String.Compare(m_cl, "en", True) = 0 Then
                par.Inserisci(" - Type of terrain not used on the slope.")
            Else
                par.Inserisci(" - Tipo di terreno non utilizzato sul versante.")
            End If

        End If
        '
        Return rel
    End Function

    ''' <summary>
    ''' Segnala che il dato è cambiato.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        ' Without subscribers the event field is Nothing, so the method returns. Otherwise each
        ' handler is invoked in turn with this control as sender.
        If ISDatoCambiatoEvent Is Nothing Then Exit Sub
        For Each d As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList
            d.Invoke(Me, EventArgs.Empty)
        Next
    End Sub

    Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
        MyBase.OnVisibleChanged(e)
        ' A running timer is left alone, so repeated visibility changes do not restart it.
        If c_tim.Enabled Then Exit Sub
        If Me.Visible Then
            ' Showing the control rebuilds the report once, half a second later, through
            ' c_tim_Tick.
            c_tim.Interval = 500
            c_tim.Enabled = True
        End If
    End Sub

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        ' Every resize zooms the drawing to fit, discarding any user zoom.
        c_cad.CadVistaOttimizza()
    End Sub


    Private Sub c_tim_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tim.Tick
        ' While the flag is up the timer stays enabled and retries on the next tick.
        If m_eventoff Then Exit Sub
        ' A disposed browser is skipped, but the timer is still stopped.
        If Not (c_web.IsDisposed) Then
            CreaRelazioneWebCtr()
        End If
        c_tim.Enabled = False
    End Sub

    Private Sub c_grt_ISGriSelectedIndexChanged(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriSelectedIndexChangedEventArgs) Handles c_grt.ISGriSelectedIndexChanged
        ' Only user selections reach this point. The report follows the new row, and then
        ' listeners are told.
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiTriangoli Is Nothing Then Exit Sub
        CreaRelazioneWebCtr()
        SegnalaDatoCambiato()
    End Sub
    Private Sub c_web_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles c_web.DocumentCompleted
        Try
            ' Disables navigation and drops once a page has loaded, and CreaRelazioneWebCtr
            ' re-enables them before the next load. Errors are ignored.
            c_web.AllowNavigation = False
            c_web.AllowWebBrowserDrop = False
        Catch ex As Exception
        End Try

    End Sub
    Private Sub c_ncs_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ncs.ValueChanged
        ' The option handlers below redraw only when DatiTriangoli is set.
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiTriangoli Is Nothing Then Exit Sub
        ' False keeps the current zoom, because only label precision changed.
        CtrDisegna(False)
    End Sub
    Private Sub c_coetes_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_coetes.ValueChanged
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiTriangoli Is Nothing Then Exit Sub
        ' Text size change: redraw without re-zooming.
        CtrDisegna(False)
    End Sub
    Private Sub c_coelin_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_coelin.ValueChanged
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiTriangoli Is Nothing Then Exit Sub
        ' Line width change: redraw without re-zooming.
        CtrDisegna(False)
    End Sub
    Private Sub c_tipgra_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tipgra.SelectedIndexChanged
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiTriangoli Is Nothing Then Exit Sub
        ' A new quantity can change the drawing's extent, so the view is zoomed to fit.
        CtrDisegna(True)
    End Sub


    Private Sub c_cmcad_ott_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_ott.Click
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiTriangoli Is Nothing Then Exit Sub
        ' Zooms the drawing to fit the view.
        c_cad.CadVistaOttimizza()
    End Sub
    Private Sub c_cmcad_espjpg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_espjpg.Click
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiTriangoli Is Nothing Then Exit Sub
        '
        Dim nomefile As String = String.Empty
        ' Offers a save dialog starting in the user's documents folder with "grafici" as the
        ' suggested name, and the image is written to nomefile only when this returns True.
        Dim ok As Boolean = App.ImpostaSalvaJpg(c_sfd, Environment.GetFolderPath(Environment.SpecialFolder.Personal), "grafici", nomefile)
        If Not ok Then Exit Sub
        '
        Try
            ' Renders the current drawing to a bitmap, disposed after saving. Any failure is shown
            ' in a message box titled "Errore" in both languages.
            Using img As Bitmap = c_cad.CadImmagineBitmap(1000, True)
                img.Save(nomefile, System.Drawing.Imaging.ImageFormat.Jpeg)
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub c_cmcad_appjpg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_appjpg.Click
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiTriangoli Is Nothing Then Exit Sub
        '
        Try
            ' The bitmap's own type is used as the clipboard format key.
            Dim img As Bitmap = c_cad.CadImmagineBitmap(1000, True)
            Dim dao As New System.Windows.Forms.DataObject
            dao.SetData(img.GetType, img)
            ' True keeps the image on the clipboard after the application exits. Any failure here
            ' is shown to the user.
            Clipboard.SetDataObject(dao, True)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub c_cmcad_espdxf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_espdxf.Click
        If m_eventoff Then Exit Sub
        If m_da Is Nothing Then Exit Sub
        If m_da.DatiTriangoli Is Nothing Then Exit Sub
        '
        Dim nomefile As String = String.Empty
        Dim ok As Boolean = App.ImpostaSalvaDXF(c_sfd, Environment.GetFolderPath(Environment.SpecialFolder.Personal), "grafici", nomefile)
        If Not ok Then Exit Sub
        '
        Try
            ' DXF export of the current drawing with EsportaRetini turned off. Errors are shown in
            ' a message box, as for JPG.
            Dim opz As New Cad.OpzEsportaDxf
            opz.EsportaRetini = False
            c_cad.CadEsportaDxf(nomefile, opz)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
