' Computes the base bearing capacity of bored piles in cohesionless soil with the Berezantzev
' correlation, for both the pile base and its annular enlargements, and writes matching text and
' tables into a calculation report. The shared routine CalcolaBerezantzev interpolates a
' dimensionless factor M and a critical depth ratio zc/D from the friction angle. CalcolaPl and
' CalcolaPlaac apply it to each soil case in the pile's result arrays, take the effective vertical
' stress at the critical elevation or at the base, and divide M times that stress by 1.4.
' CalcolaQb and CalcolaQaac run three base-class steps in a fixed order, and the mobilization
' routines set s/D to 0.05. Suitability checks, naming, equality and XML reading and writing
' complete what the base class expects.
Imports System.Xml


''' <summary>
''' Metodo di Berezantzev (1970) per il calcolo della capacita' portante alla punta 
''' di pali trivellati in terreni non coesivi
''' </summary>
<Serializable()> _
Public NotInheritable Class GeoPaloMetQbBerezantzev
    Inherits GeoPaloMetQb

    ''' <summary>
    ''' Shared name used by both Nome(ns) overrides; Indicato writes it into the report through
    ''' Nome(True), and Nome(False) wraps it in a quoted sentence, so changing it changes both
    ''' forms.
    ''' </summary>
    Public Shared Overloads Function Nome() As String
        Return "Berezantzev"
    End Function

    ''' <summary>
    ''' Short description that Descrizione(ino) reuses. Its 5% s/D figure must stay in step with the
    ''' 0.05 that CalcolaSDMobil and CalcolaSDaacMobil store.
    ''' </summary>
    Public Shared Overloads Function Descrizione() As String
        Return "Correlazione semiempirica suggerita da Berezantzev (1970). " & _
            "Questo metodo e' applicabile a terreni non coesivi, solo nel caso di pali trivellati, " & _
            "e fornisce la portata di base corrispondente ad un s/D pari a 0.05 (5%)."
    End Function



#Region "Funzioni per Relazione di calcolo"

    ''' <summary>
    ''' Writes the method's theory section into a report in this order: an introductory paragraph,
    ''' the formula from RelFormula, a paragraph on interpolation, and the coefficient table from
    ''' RelTabella. The order of the calls sets the order of the elements, which places the formula
    ''' between the two paragraphs.
    ''' </summary>
    Public Shared Overloads Sub Descrizione(ByVal rl As IRelInsElementi)
        ' The paragraph is built on rl, and its text is added piece by piece. Greek-styled letters
        ' and subscripts are separate insertions because each piece needs its own style.
        Dim par As New RelEParagrafo(rl)

        par.Inserisci("Berezantzev (1965,1970) propone un metodo di calcolo semiempirico per pali trivellati, " & _
                      "basato su un fattore adimensionale di capacità portante M, funzione " & _
                      "dell'angolo di resistenza al taglio ")
        ' A single letter in the Greek character style, standing for the shear resistance angle
        ' named in the text just before it.
        par.Inserisci("j", RelStileTes.RelCarTipo.Greco)
        par.Inserisci("', e sulla tensione verticale efficace ")
        ' The Greek-styled letter, the prime and the subscript v together form the effective
        ' vertical stress symbol, so the three insertions must stay in this order.
        par.Inserisci("s", RelStileTes.RelCarTipo.Greco)
        par.Inserisci("'")
        par.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
        par.Inserisci(" agente alla profondità critica z")
        par.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        par.Inserisci(". Questo metodo e' applicabile a terreni non coesivi, solo nel caso di pali trivellati, " & _
                      "e fornisce la portata di base corrispondente ad un s/D " & _
                      "pari a 0.05 (5%).")
        ' Formula
        RelFormula(rl)

        ' A new paragraph is assigned to par so the text that follows comes after the formula
        ' instead of joining the first paragraph.
        par = New RelEParagrafo(rl)
        par.Inserisci("Il valore di M e della profondità critica viene ricavato dalla " & _
                      "seguente tabella, con interpolazione lineare, utilizzando il valore di ")
        par.Inserisci("j", RelStileTes.RelCarTipo.Greco)
        par.Inserisci("' del terreno.")

        ' The table is built without a parent and added explicitly with rl.Aggiungi, so it comes
        ' after the second paragraph.
        Dim tab As RelETabella = RelTabella()

        rl.Aggiungi(tab)

    End Sub

    ''' <summary>
    ''' Builds the one-line formula q_lim = M times the effective stress at the critical depth, with
    ''' each styled fragment as its own RelTesto. Unlike the paragraphs in Descrizione, this
    ''' paragraph is created without rl and enters the report only through the final rl.Aggiungi.
    ''' </summary>
    Private Shared Sub RelFormula(ByVal rl As IRelInsElementi)
        Dim par As New RelEParagrafo
        Dim tes As RelTesto


        ' q

        tes = New RelTesto
        tes.Stringa = "q"
        par.Inserisci(tes)
        tes = New RelTesto
        tes.Stringa = "lim"
        ' Each styled fragment calls StileCrea before Stile is set. Plain fragments skip the call
        ' and keep the default style.
        tes.StileCrea()
        tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        par.Inserisci(tes)

        tes = New RelTesto
        tes.Stringa = " = M "
        par.Inserisci(tes)

        ' s'v
        tes = New RelTesto
        ' The Greek-styled letter, a prime and the subscript c that follow make up the stress at
        ' the critical depth used in the formula.
        tes.Stringa = "s"
        tes.StileCrea()
        tes.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
        par.Inserisci(tes)

        tes = New RelTesto
        tes.Stringa = "'"
        par.Inserisci(tes)

        tes = New RelTesto
        tes.Stringa = "c"
        tes.StileCrea()
        tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        par.Inserisci(tes)


        ' This is the only point where the formula paragraph is added to the report. Without it,
        ' none of the fragments built above would appear.
        rl.Aggiungi(par)

    End Sub

    ''' <summary>
    ''' Tabella di Berezantzev
    ''' </summary>
    Private Shared Function RelTabella() As RelETabella

        ' Builds three rows of nine cells: a gray header row of friction angles from 30 to 44
        ' degrees in 2-degree steps, the M row and the zc/D row. These numbers are typed here as
        ' text and repeated as literals in CalcolaBerezantzev, so a change to one must be copied
        ' to the other or the report will disagree with the computed values.
        Dim tab As New RelETabella
        Dim tre As RelTabRiga
        Dim tce As RelTabCella
        Dim tes As RelTesto

        '' Intestazione

        tre = New RelTabRiga
        ' The first header cell holds the row label, a Greek-styled letter followed by "' [°]".
        ' Each following cell holds one angle.
        tce = New RelTabCella

        tce.StileCrea()
        ' The gray background marks header cells. Only the cells of the first row get it.
        tce.Stile.SfoColore = System.Drawing.Color.LightGray
        tes = New RelTesto
        tes.Stringa = "j"
        tes.StileCrea()
        tes.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
        tce.Inserisci(tes)
        tes = New RelTesto
        tes.Stringa = "' [°]"
        tce.Inserisci(tes)
        tre.Inserisci(tce)

        tce = New RelTabCella

        tce.StileCrea()
        tce.Stile.SfoColore = System.Drawing.Color.LightGray
        tes = New RelTesto
        tes.Stringa = "30"
        tce.Inserisci(tes)
        tre.Inserisci(tce)

        tce = New RelTabCella

        tce.StileCrea()
        tce.Stile.SfoColore = System.Drawing.Color.LightGray
        tes = New RelTesto
        tes.Stringa = "32"
        tce.Inserisci(tes)
        tre.Inserisci(tce)

        tce = New RelTabCella

        tce.StileCrea()
        tce.Stile.SfoColore = System.Drawing.Color.LightGray
        tes = New RelTesto
        tes.Stringa = "34"
        tce.Inserisci(tes)
        tre.Inserisci(tce)

        tce = New RelTabCella

        tce.StileCrea()
        tce.Stile.SfoColore = System.Drawing.Color.LightGray
        tes = New RelTesto
        tes.Stringa = "36"
        tce.Inserisci(tes)
        tre.Inserisci(tce)

        tce = New RelTabCella

        tce.StileCrea()
        tce.Stile.SfoColore = System.Drawing.Color.LightGray
        tes = New RelTesto
        tes.Stringa = "38"
        tce.Inserisci(tes)
        tre.Inserisci(tce)

        tce = New RelTabCella

        tce.StileCrea()
        tce.Stile.SfoColore = System.Drawing.Color.LightGray
        tes = New RelTesto
        tes.Stringa = "40"
        tce.Inserisci(tes)
        tre.Inserisci(tce)

        tce = New RelTabCella

        tce.StileCrea()
        tce.Stile.SfoColore = System.Drawing.Color.LightGray
        tes = New RelTesto
        tes.Stringa = "42"
        tce.Inserisci(tes)
        tre.Inserisci(tce)

        tce = New RelTabCella

        tce.StileCrea()
        tce.Stile.SfoColore = System.Drawing.Color.LightGray
        tes = New RelTesto
        tes.Stringa = "44"
        tce.Inserisci(tes)
        tre.Inserisci(tce)

        ' The header row is added first so it is at the top. Each later row is added below it.
        tab.Inserisci(tre)

        ' Valori di M
        tre = New RelTabRiga
        ' M values, one per column, aligned with the angle above. For example, the 36-degree
        ' column holds 12.9, which is the value CalcolaBerezantzev returns for exactly 36.
        tce = New RelTabCella
        tes = New RelTesto
        tes.Stringa = "M"
        tce.Inserisci(tes)
        tre.Inserisci(tce)

        tce = New RelTabCella
        tes = New RelTesto
        tes.Stringa = "7.5"
        tce.Inserisci(tes)
        tre.Inserisci(tce)

        tce = New RelTabCella
        tes = New RelTesto
        tes.Stringa = "8.8"
        tce.Inserisci(tes)
        tre.Inserisci(tce)

        tce = New RelTabCella
        tes = New RelTesto
        tes.Stringa = "10.7"
        tce.Inserisci(tes)
        tre.Inserisci(tce)

        tce = New RelTabCella
        tes = New RelTesto
        tes.Stringa = "12.9"
        tce.Inserisci(tes)
        tre.Inserisci(tce)

        tce = New RelTabCella
        tes = New RelTesto
        tes.Stringa = "15.8"
        tce.Inserisci(tes)
        tre.Inserisci(tce)

        tce = New RelTabCella
        tes = New RelTesto
        tes.Stringa = "19.8"
        tce.Inserisci(tes)
        tre.Inserisci(tce)

        tce = New RelTabCella
        tes = New RelTesto
        tes.Stringa = "24.7"
        tce.Inserisci(tes)
        tre.Inserisci(tce)

        tce = New RelTabCella
        tes = New RelTesto
        tes.Stringa = "31.4"
        tce.Inserisci(tes)
        tre.Inserisci(tce)

        tab.Inserisci(tre)

        ' z/D

        tre = New RelTabRiga
        ' Critical depth ratio row. Its label cell joins z, a subscript c and "/D" as three
        ' fragments. The last column, under 44 degrees, holds 22.
        tce = New RelTabCella
        tes = New RelTesto
        tes.Stringa = "z"
        tce.Inserisci(tes)
        tes = New RelTesto
        tes.Stringa = "c"
        tes.StileCrea()
        tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        tce.Inserisci(tes)
        tes = New RelTesto
        tes.Stringa = "/D"
        tce.Inserisci(tes)
        tre.Inserisci(tce)

        tce = New RelTabCella
        tes = New RelTesto
        tes.Stringa = "7"
        tce.Inserisci(tes)
        tre.Inserisci(tce)

        tce = New RelTabCella
        tes = New RelTesto
        tes.Stringa = "8.5"
        tce.Inserisci(tes)
        tre.Inserisci(tce)

        tce = New RelTabCella
        tes = New RelTesto
        tes.Stringa = "10"
        tce.Inserisci(tes)
        tre.Inserisci(tce)

        tce = New RelTabCella
        tes = New RelTesto
        tes.Stringa = "12"
        tce.Inserisci(tes)
        tre.Inserisci(tce)

        tce = New RelTabCella
        tes = New RelTesto
        tes.Stringa = "14"
        tce.Inserisci(tes)
        tre.Inserisci(tce)

        tce = New RelTabCella
        tes = New RelTesto
        tes.Stringa = "16"
        tce.Inserisci(tes)
        tre.Inserisci(tce)

        tce = New RelTabCella
        tes = New RelTesto
        tes.Stringa = "18"
        tce.Inserisci(tes)
        tre.Inserisci(tce)

        tce = New RelTabCella
        tes = New RelTesto
        tes.Stringa = "22"
        tce.Inserisci(tes)
        tre.Inserisci(tce)

        tab.Inserisci(tre)

        ' The table is returned without a parent, so the caller decides where it is placed.
        Return tab
    End Function

#End Region

    '''----------------------------------------------------------------------------------
    Public Shared Overloads Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione

        ' Decides suitability from the pile execution mode and the soil class. Only coarse-grained
        ' soil qualifies, and within it only Trivellato and ElicaContinua piles are marked
        ' Indicato. Any other soil category, or a mode with no Case below, falls through to the
        ' final NonIndicato.
        If ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa Then

            Select Case ms

                Case Geo.ModEsecPalo.Infisso
                    Return Geo.MCalIndicazione.NonIndicato
                Case Geo.ModEsecPalo.Avvitato
                    Return Geo.MCalIndicazione.NonIndicato
                Case Geo.ModEsecPalo.Trivellato
                    Return Geo.MCalIndicazione.Indicato
                Case Geo.ModEsecPalo.ElicaContinua
                    Return Geo.MCalIndicazione.Indicato
                Case Geo.ModEsecPalo.Micropalo
                    Return Geo.MCalIndicazione.NonIndicato

            End Select

        End If

        ' Reached for soils that are not coarse-grained and for execution modes without a matching
        ' Case.
        Return Geo.MCalIndicazione.NonIndicato

    End Function

    '''----------------------------------------------------------------------------------
    Public Shared Overloads Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseRoccia) As Geo.MCalIndicazione

        ' A rock class is never suitable, whatever the execution mode.
        Return Geo.MCalIndicazione.NonIndicato

    End Function

    '''----------------------------------------------------------------------------------
    Public Shared Sub CalcolaBerezantzev(ByVal fi As Double, ByRef m As Double, ByRef zd As Double)

        ' Bracketing values of the 2-degree band that contains fi: mi and zdi at the lower angle
        ' fii, mf and zdf at the upper angle fif.
        Dim mf As Double
        Dim mi As Double
        Dim zdi As Double
        Dim zdf As Double
        Dim fii As Double
        Dim fif As Double

        ' The bands are half-open, [30,32), [32,34) and so on, so a boundary value such as 32 uses
        ' the band that starts there and returns its lower entries exactly (8.8 and 8.5). The last
        ' band is closed at 44, so 44 interpolates to 31.4 and 22, the same values the fi > 44
        ' branch returns.
        If (fi >= 30 And fi < 32) Then

            mi = 7.5
            zdi = 7
            mf = 8.8
            zdf = 8.5

            fii = 30       'angolo inferiore
            fif = 32       'angolo fine del range

        ElseIf (fi >= 32 And fi < 34) Then

            mi = 8.8
            zdi = 8.5
            mf = 10.7
            zdf = 10

            fii = 32       'angolo inferiore
            fif = 34       'angolo fine del range

        ElseIf (fi >= 34 And fi < 36) Then

            mi = 10.7
            zdi = 10
            mf = 12.9
            zdf = 12

            fii = 34       'angolo inferiore
            fif = 36       'angolo fine del range

        ElseIf (fi >= 36 And fi < 38) Then

            mi = 12.9
            zdi = 12
            mf = 15.8
            zdf = 14

            fii = 36       'angolo inferiore
            fif = 38       'angolo fine del range

        ElseIf (fi >= 38 And fi < 40) Then

            mi = 15.8
            zdi = 14
            mf = 19.8
            zdf = 16

            fii = 38       'angolo inferiore
            fif = 40       'angolo fine del range

        ElseIf (fi >= 40 And fi < 42) Then

            mi = 19.8
            zdi = 16
            mf = 24.7
            zdf = 18

            fii = 40       'angolo inferiore
            fif = 42       'angolo fine del range

        ElseIf (fi >= 42 And fi <= 44) Then

            mi = 24.7
            zdi = 18
            mf = 31.4
            zdf = 22

            fii = 42       'angolo inferiore
            fif = 44       'angolo fine del range

        ElseIf (fi > 44) Then

            ' Above the table's range the top entries are held instead of extrapolated, so fi = 48
            ' still gives M = 31.4 and zc/D = 22.
            m = 31.4
            zd = 22

            Exit Sub

        Else

            ' Below 30 degrees, and for NaN (where every comparison above is False), both outputs
            ' are zero. In the callers this makes the capacity zero and puts the critical
            ' elevation at PaTerZ0.
            m = 0
            zd = 0

            Exit Sub

        End If

        ' Linear interpolation inside the band. Example with fi = 35, band 34–36: m = 10.7 + 1 ×
        ' (12.9 − 10.7) / 2 = 11.8 and zd = 10 + 1 × (12 − 10) / 2 = 11. The divisor fif − fii is
        ' always 2, never zero.
        m = mi + (fi - fii) * (mf - mi) / (fif - fii)
        zd = zdi + (fi - fii) * (zdf - zdi) / (fif - fii)

    End Sub

    ''' <summary>
    ''' Default constructor. The class declares no fields of its own, so construction is left
    ''' entirely to the base.
    ''' </summary>
    Public Sub New()

        MyBase.New()

    End Sub

    ''' <summary>
    ''' Copy constructor used by Clone. All copying is delegated to the base constructor.
    ''' </summary>
    Public Sub New(ByVal m As GeoPaloMetQbBerezantzev)

        MyBase.New(m)

    End Sub

    '-----------------------------------------------------------------------------------
    ' Calcola resistenza alla punta per pali con base allargata 
    ' con il metodo di Berezantzev
    ' Restituisce True o False
    ' dp         : Dati del palo
    ' ida        : indice del dato Palo.Portate
    ' fsic       : parametri di sicurezza da usare nel calcolo
    ' orel       : opzioni relazione di calcolo
    ' eer        : gestore degli errori
    '-----------------------------------------------------------------------------------
    Protected Overrides Function CalcolaPl(ByVal dp As GeoDatiPalo, ByVal ida As Integer, _
                                                                         ByVal fsic As GeoPalo.OpzCalcolo, _
                                                                         ByVal orel As GeoPalo.OpzRelazione, _
                                                                         ByVal eer As IErrAscoltatoreEsteso) As Boolean


        ' Working arrays with one element per soil case in QbDati(ida). They are kept after the
        ' calculation loop so the report section can show each case's angle, M, critical elevation
        ' and stress.
        Dim fi() As Double
        Dim m() As Double
        Dim z1() As Double
        Dim sigv() As Double
        Dim i As Integer
        Dim par As RelEParagrafo
        Dim n, k As Integer
        Dim Qb As Double                   'Capacità portante alla punta del palo con base allargata
        Dim rD() As Double                  'z/D per pali trivellati
        Dim zb As Double                    'Quota della base del palo
        Dim D As Double                 'Diametro del palo


        ' Inizializzazione dei risultati ad uno stato definito
        For i = 0 To dp.Portate.QbDati(ida).CuNumero - 1
            ' Zeroing the results first means every early return below, whether from a failed
            ' check or from liquefaction, leaves zero capacities rather than values from an
            ' earlier run.
            dp.Portate.QbDati(ida)(i) = 0.0#
        Next

        ' Controllo dati validi
        If Not ControllaDatiPerQb(dp, ida, 1, orel, eer) Then Return False

        ' Portata nulla se terreno soggetto a liquefazione
        If Not dp.QcMedLiqOk(dp.PaQcZInfQb0, dp.PaQcZInfQb1) Then

            ' Liquefiable soil is not treated as an error. The method returns True with the zeroed
            ' capacities and writes the reason only when a report was requested.
            If Not orel Is Nothing Then
                par = New RelEParagrafo(orel.Relazione)
                par.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
            End If

            ' Success is returned so the caller continues with zero base resistance.
            Return True

        End If


        'Quota della base del palo
        zb = dp.PaZ1

        'Diametro del palo
        D = dp.QcDiamPalo

        ' Each array is sized to CuNumero. With zero cases the upper bound is −1, which gives
        ' empty arrays, and the loop below never runs.
        ReDim fi(dp.Portate.QbDati(ida).CuNumero - 1)           ' Angolo di resistenza al taglio (gradi)
        ReDim m(dp.Portate.QbDati(ida).CuNumero - 1)            ' Fattore adimensionale di capacità portante
        ReDim rD(dp.Portate.QbDati(ida).CuNumero - 1)           ' Valori z/D
        ReDim z1(dp.Portate.QbDati(ida).CuNumero - 1)           ' Profondità critica da p.c 
        ReDim sigv(dp.Portate.QbDati(ida).CuNumero - 1)         ' Tensione verticale efficace

        ' Each case is handled on its own: the friction angle is averaged over the base zone and
        ' optionally corrected, then turned into M and zc/D, then into a stress and a capacity.
        For i = 0 To dp.Portate.QbDati(ida).CuNumero - 1

            ' For case i, the angle is averaged between PaQcZInfQb0 and PaQcZInfQb1.
            fi(i) = dp.QcMedTerFi(dp.PaQcZInfQb0, dp.PaQcZInfQb1, i)        ' Angolo d'attrito
            ' When factored soil parameters are in use, the corrected angle is passed to the
            ' table. That same corrected angle is what the report shows with subscript d.
            If fsic.UsaFsTerreno Then
                fi(i) = fsic.FsTerreno.FiCorretto(fi(i))
            End If
            ' m(i) and rD(i) are filled through the ByRef parameters.
            CalcolaBerezantzev(fi(i), m(i), rD(i))                          ' Calcola m e (z/D)
            ' The critical elevation is found by subtracting rD·D from PaTerZ0, so a deeper point
            ' has a smaller value. Example: PaTerZ0 = 0, zd = 11 and D = 0.8 give z1 = −8.8.
            z1(i) = dp.PaTerZ0 - rD(i) * D                                  ' Profondità critica
            ' Tensione verticale 
            If (zb < z1(i)) Then
                ' When the base lies below the critical elevation, the stress is taken at z1, so
                ' it stops growing with further depth. For example, zb = −12 with z1 = −8.8 uses
                ' the stress at −8.8.
                sigv(i) = dp.DatiTensSigma1v(z1(i))
            Else
                ' When the base is at or above the critical elevation, the stress is taken at the
                ' base position PaQc1.
                sigv(i) = dp.QcTensSigma1v(dp.PaQc1)
            End If

            ' Capacity is M × stress / 1.4. Example: M = 11.8 and a stress of 150 give 1770 / 1.4
            ' ≈ 1264.3, in the stress's own units. A zero M from an angle below 30 gives zero.
            Qb = m(i) * sigv(i) / 1.4           ' Capacità portante alla punta del palo
            ' Each case's result is stored in the shared result entry, where the report below and
            ' the base-class steps read it.
            dp.Portate.QbDati(ida)(i) = Qb

        Next


        ' Inserimento in un relazione
        If Not orel Is Nothing Then

            ' One set of default text options serves every number. Prose uses it whole, while the
            ' table cells use its number-only and symbol-only parts so units appear only in the
            ' headers.
            Dim tau As UMis.OpzTesto = UMis.OpzTesto.Predefinito

            ' The report section is written only when orel is supplied. The values computed above
            ' do not depend on it.
            par = New RelEParagrafo(orel.Relazione)

            par.Inserisci("La base del palo si trova alla quota z")
            par.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
            par.Inserisci(" = ")
            par.Inserisci(zb, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, tau)
            par.Inserisci(", ed ha un diametro D = ")
            par.Inserisci(dp.QcDiamPaloQb, UMisConvenzioni.Tipologia.Lunghezze, _
                                     orel.UMConvenzioni, tau)
            par.Inserisci(". Il coefficiente adimensionale M e la profondità critica z")
            par.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
            par.Inserisci(", vengono ricavati dalla tabella di " & _
                    "Berezantzev, con interpolazione lineare, utilizzando il valore di ")
            par.Inserisci("j", RelStileTes.RelCarTipo.Greco)
            par.Inserisci("'")
            ' Subscript d marks factored angles and k unfactored ones, matching the branch taken
            ' at the top of the calculation loop.
            If fsic.UsaFsTerreno Then
                par.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
            Else
                par.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
            End If

            ' A single case is described in one sentence with each value and its unit. Several
            ' cases get a table followed by a list of capacities.
            If dp.Portate.QbDati(ida).CuNumero = 1 Then

                ' 1 caso
                par.Inserisci(" del terreno (")
                par.Inserisci(fi(0), UMisGrandezza.AngoloPiano, orel.UMSistema, tau)
                par.Inserisci(String.Format("). M vale {0:N2}, ", m(0)))
                par.Inserisci("z")
                par.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                par.Inserisci(" vale ")
                par.Inserisci(z1(0), UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, tau)
                par.Inserisci(". z")
                par.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
                ' The comparison printed here repeats the test that chose the stress, so the text
                ' shows which elevation the stress came from.
                If zb < z1(0) Then
                    par.Inserisci(" < ")
                Else
                    par.Inserisci(" >= ")
                End If
                par.Inserisci("z")
                par.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                par.Inserisci(", quindi ")
                par.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                par.Inserisci("'")
                par.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
                par.Inserisci(" = ")
                par.Inserisci(sigv(0), UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, tau)
                par.Inserisci(". Il valore della capacità portante calcolato è pari a ")
                par.Inserisci(dp.Portate.QbDati(ida)(0), UMisConvenzioni.Tipologia.Forze, _
                                  orel.UMConvenzioni, tau)
                par.Inserisci(".")

            Else

                ' n casi
                par.Inserisci(" del terreno:")

                ' Tabella dei valori
                Dim tab As New RelETabella(orel.Relazione)
                ' This row is created on tab and used as the header row. Cells created with riga
                ' as parent are added to it.
                Dim riga As New RelTabRiga(tab)
                Dim cel As RelTabCella

                ' Intestazione
                cel = New RelTabCella(riga)
                ' Header cells are gray and carry only the unit symbol. The data cells below carry
                ' only numbers.
                cel.StileCrea()
                cel.Stile.SfoColore = System.Drawing.Color.LightGray
                cel.Inserisci("j", RelStileTes.RelCarTipo.Greco)
                cel.Inserisci("' ")
                If fsic.UsaFsTerreno Then
                    cel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                Else
                    cel.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                End If
                ' Adds the angle unit symbol of the chosen unit system to the header.
                cel.Inserisci(UMisGrandezza.AngoloPiano, orel.UMSistema, tau.OpzioniSimbolo)

                cel = New RelTabCella(riga)
                cel.StileCrea()
                cel.Stile.SfoColore = System.Drawing.Color.LightGray
                cel.Inserisci("M")

                cel = New RelTabCella(riga)
                cel.StileCrea()
                cel.Stile.SfoColore = System.Drawing.Color.LightGray
                cel.Inserisci("z")
                cel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                cel.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, tau.OpzioniSimbolo)

                cel = New RelTabCella(riga)
                cel.StileCrea()
                cel.Stile.SfoColore = System.Drawing.Color.LightGray
                cel.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                cel.Inserisci("'")
                cel.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
                cel.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, tau.OpzioniSimbolo)

                ' Colonne con i dati del problema
                For k = 0 To dp.Portate.QbDati(ida).CuNumero - 1

                    ' One row per soil case, with columns in the same order as the header: angle,
                    ' M, critical elevation, stress.
                    riga = New RelTabRiga(tab)
                    cel = New RelTabCella(riga)
                    cel.Inserisci(fi(k), UMisGrandezza.AngoloPiano, _
                                        orel.UMSistema, tau.OpzioniNumero)

                    cel = New RelTabCella(riga)
                    ' M is printed with two decimals, the same format as in the single-case
                    ' sentence.
                    cel.Inserisci(String.Format("{0:N2}", m(k)))

                    cel = New RelTabCella(riga)
                    cel.Inserisci(z1(k), UMisConvenzioni.Tipologia.Lunghezze, _
                                                 orel.UMConvenzioni, tau.OpzioniNumero)
                    cel = New RelTabCella(riga)
                    cel.Inserisci(sigv(k), UMisConvenzioni.Tipologia.Forze, _
                                                  orel.UMConvenzioni, tau.OpzioniNumero)

                Next

                par = New RelEParagrafo(orel.Relazione)
                par.Inserisci("I valori di capacità portante calcolati sono: ")
                ' Capacities are listed in case order, separated by commas and without units. The
                ' unit symbol is added once after the loop.
                For n = 0 To dp.Portate.QbDati(ida).CuNumero - 1
                    If n > 0 Then
                        par.Inserisci(", ")
                    End If

                    par.Inserisci(dp.Portate.QbDati(ida)(n), UMisConvenzioni.Tipologia.Forze, _
                                      orel.UMConvenzioni, tau.OpzioniNumero)
                Next
                par.Inserisci(" ")
                par.Inserisci(UMisConvenzioni.Tipologia.Forze, _
                                  orel.UMConvenzioni, tau.OpzioniSimbolo)
                par.Inserisci(".")

            End If

        End If

        ' True is returned whether or not a report was written.
        Return True

    End Function

    '-----------------------------------------------------------------------------------
    ' Calcola la capacita' portante per pali trivellati con base allargata 
    ' in terreni non coesivi con il metodo di Berezantzev 
    ' Restituisce True o False
    ' dp         : Dati del palo
    ' fsic       : parametri di sicurezza da usare nel calcolo
    ' orel       : opzioni relazione di calcolo
    ' eer        : gestore degli errori
    '-----------------------------------------------------------------------------------
    Public Overrides Function CalcolaQb(ByVal dp As GeoDatiPalo, _
                                ByVal fsic As GeoPalo.OpzCalcolo, _
                                ByVal orel As GeoPalo.OpzRelazione, _
                                ByVal eer As IErrAscoltatoreEsteso) As Boolean

        ' ida links the three steps. The first returns an index, where a negative value means
        ' failure, and the next two work on that same index.
        Dim ida As Integer

        ' Prima componente
        ida = CalcolaQbConAreaBase1(dp, Geo.MCalPaloQb.Berezantzev, 1, fsic, orel, eer)
        ' A negative index stops the sequence before steps two and three run.
        If ida < 0 Then Return False

        ' Seconda componente
        If Not CalcolaQbConAreaBase2(dp, ida, fsic, orel, eer) Then Return False

        ' Terza componente
        If Not CalcolaQbConAreaBase3(dp, ida, fsic, orel, eer) Then Return False

        ' Reached only when all three steps succeed.
        Return True

    End Function

    '-----------------------------------------------------------------------------------
    ' Calcola spostamento della Qb per pali trivellati con base allargata 
    ' in terreni non coesivi con il metodo di Berezantzev 
    ' Restituisce True o False
    ' dp         : Dati del palo
    ' ida        : indice del dato Palo.Portate
    ' fsic       : parametri di sicurezza da usare nel calcolo
    ' eer        : gestore degli errori
    '-----------------------------------------------------------------------------------
    Protected Overrides Function CalcolaSDMobil(ByVal dp As GeoDatiPalo, _
                                               ByVal ida As Integer, _
                                               ByVal fsic As GeoPalo.OpzCalcolo, _
                                               ByVal eer As IErrAscoltatoreEsteso) As Boolean

        Dim i As Integer

        For i = 0 To dp.Portate.QbDati(ida).CuNumero - 1

            ' The mobilization ratio s/D is set to 0.05 for every case, the value the method's
            ' description gives its capacity for. It does not depend on soil data or on fsic.
            dp.Portate.QbDati(ida).SDc(i) = 0.05

        Next i

        ' There is no failure path, so the result is always True.
        Return True

    End Function

    '-----------------------------------------------------------------------------------
    ' Calcola resistenza alla punta per pali con allargamento anulare 
    ' con il metodo di Berezantzev
    ' Restituisce True o False
    ' dp         : Dati del palo
    ' ida        : indice del dato Palo.Portate
    ' iaac       : indice dell'allargamento
    ' fsic       : parametri di sicurezza da usare nel calcolo
    ' orel       : opzioni relazione di calcolo
    ' eer        : gestore degli errori
    '-----------------------------------------------------------------------------------
    Protected Overrides Function CalcolaPlaac(ByVal dp As GeoDatiPalo, ByVal ida As Integer, _
                                              ByVal iaac As Integer, ByVal fsic As GeoPalo.OpzCalcolo, _
                                              ByVal orel As GeoPalo.OpzRelazione, _
                                              ByVal eer As IErrAscoltatoreEsteso) As Boolean

        ' The same working arrays as in CalcolaPl, here sized from QaacDati(iaac, ida) for this
        ' enlargement.
        Dim fi() As Double
        Dim m() As Double
        Dim z1() As Double
        Dim sigv() As Double
        Dim i As Integer
        Dim par As RelEParagrafo
        Dim n, k As Integer
        Dim Qb As Double                   'Capacità portante alla punta dell'allargamento anulare
        Dim rD() As Double               'z/D per pali trivellati
        Dim zb As Double                 'Quota dell'allargamento anulare
        Dim D As Double                 'Diametro del palo


        ' Inizializzazione dei risultati ad uno stato definito
        For i = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
            ' Zeroed first so that each early return below leaves defined zero capacities for this
            ' enlargement.
            dp.Portate.QaacDati(iaac, ida)(i) = 0.0#
        Next

        ' Controllo dati validi
        If Not ControllaDatiPerQaac(dp, ida, iaac, 1, orel, eer) Then Return False

        ' Portata nulla se l'allargamento è interferente
        If Not dp.QaacEf(iaac) Then

            ' An enlargement that interferes with a lower one contributes nothing. As with
            ' liquefaction, this counts as success rather than failure.
            If Not orel Is Nothing Then
                par = New RelEParagrafo(orel.Relazione)
                par.Inserisci("Il bulbo interferisce con uno inferiore, si assume pertanto resistenza nulla.")
            End If

            ' The caller continues with zero resistance for this enlargement.
            Return True

        End If

        ' Portata nulla se terreno soggetto a liquefazione
        If Not dp.QcMedLiqOk(dp.QaacQcQb0(iaac), dp.QaacQcQb1(iaac)) Then

            ' Liquefaction is checked over the enlargement's own zone, from QaacQcQb0(iaac) to
            ' QaacQcQb1(iaac).
            If Not orel Is Nothing Then
                par = New RelEParagrafo(orel.Relazione)
                par.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
            End If

            Return True

        End If

        'Quota dell'allargamento anulare
        zb = dp.QaacZ(iaac)

        'Diametro del palo
        D = dp.QcDiamPalo

        ' The arrays are sized per case, as in CalcolaPl. Zero cases give empty arrays.
        ReDim fi(dp.Portate.QaacDati(iaac, ida).CuNumero - 1)           ' Angolo di resistenza al taglio (gradi)
        ReDim m(dp.Portate.QaacDati(iaac, ida).CuNumero - 1)            ' Fattore adimensionale di capacità portante
        ReDim rD(dp.Portate.QaacDati(iaac, ida).CuNumero - 1)           ' Valori z/D
        ReDim z1(dp.Portate.QaacDati(iaac, ida).CuNumero - 1)           ' Profondità critica da p.c 
        ReDim sigv(dp.Portate.QaacDati(iaac, ida).CuNumero - 1)         ' Tensione verticale efficace

        For i = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1

            ' The angle is averaged over the enlargement's zone rather than the base zone. When
            ' factored soil parameters are in use it is then corrected, as for the base.
            fi(i) = dp.QcMedTerFi(dp.QaacQcQb0(iaac), dp.QaacQcQb1(iaac), i)        ' Angolo d'attrito
            If fsic.UsaFsTerreno Then
                fi(i) = fsic.FsTerreno.FiCorretto(fi(i))
            End If
            CalcolaBerezantzev(fi(i), m(i), rD(i))                                  ' Calcola m e (z/D)
            ' The critical elevation uses the same reference PaTerZ0 and shaft diameter D as the
            ' base calculation, so for equal angles it is the same as the base's. Only zb differs.
            z1(i) = dp.PaTerZ0 - rD(i) * D                                          ' Profondità critica
            ' Tensione verticale 
            If (zb < z1(i)) Then
                ' When the enlargement lies below the critical elevation, the stress is capped at
                ' its value at z1.
                sigv(i) = dp.DatiTensSigma1v(z1(i))
            Else
                ' Otherwise the stress is taken at the enlargement's own position, QaacQc(iaac).
                sigv(i) = dp.QcTensSigma1v(dp.QaacQc(iaac))
            End If

            ' The same rule as for the base: M × stress / 1.4. For example, M = 8.8 and a stress
            ' of 70 give 440.
            Qb = m(i) * sigv(i) / 1.4                           ' Capacità portante dell'allargamento anulare
            dp.Portate.QaacDati(iaac, ida)(i) = Qb

        Next


        ' Inserimento in un relazione
        If Not orel Is Nothing Then

            Dim tau As UMis.OpzTesto = UMis.OpzTesto.Predefinito

            ' This report paragraph follows the base version but gives the enlargement's elevation
            ' and diameter.
            par = New RelEParagrafo(orel.Relazione)

            par.Inserisci("L'allargamento anulare si trova alla quota z")
            par.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
            par.Inserisci(" = ")
            par.Inserisci(zb, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, tau)
            par.Inserisci(", ed ha un diametro D = ")
            par.Inserisci(dp.QaacDe(iaac), UMisConvenzioni.Tipologia.Lunghezze, _
                                     orel.UMConvenzioni, tau)
            par.Inserisci(". Il coefficiente adimensionale M e la profondità critica z")
            par.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
            par.Inserisci(", vengono ricavati dalla tabella di " & _
                    "Berezantzev, con interpolazione lineare, utilizzando il valore di ")
            par.Inserisci("j", RelStileTes.RelCarTipo.Greco)

            par.Inserisci("'")
            If fsic.UsaFsTerreno Then
                par.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
            Else
                par.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
            End If

            ' One case gets a sentence, several get a table plus a list, as in CalcolaPl.
            If dp.Portate.QaacDati(iaac, ida).CuNumero = 1 Then

                ' 1 caso
                par.Inserisci(" del terreno (")
                par.Inserisci(fi(0), UMisGrandezza.AngoloPiano, orel.UMSistema, tau)
                par.Inserisci(String.Format("). M vale {0:N2}, ", m(0)))
                par.Inserisci("z")
                par.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                par.Inserisci(" vale ")
                par.Inserisci(z1(0), UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, tau)
                par.Inserisci(". z")
                par.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
                ' The printed comparison matches the test that chose the stress for this case.
                If zb < z1(0) Then
                    par.Inserisci(" < ")
                Else
                    par.Inserisci(" >= ")
                End If
                par.Inserisci("z")
                par.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                par.Inserisci(", quindi ")
                par.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                par.Inserisci("'")
                par.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
                par.Inserisci(" = ")
                par.Inserisci(sigv(0), UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, tau)
                par.Inserisci(". Il valore della capacità portante calcolato è pari a ")
                par.Inserisci(dp.Portate.QaacDati(iaac, ida)(0), UMisConvenzioni.Tipologia.Forze, _
                                  orel.UMConvenzioni, tau)
                par.Inserisci(".")

            Else

                ' n casi
                par.Inserisci(" del terreno:")

                ' Tabella dei valori
                Dim tab As New RelETabella(orel.Relazione)
                ' Header row of the per-case table. Its cells are gray and carry unit symbols
                ' only.
                Dim riga As New RelTabRiga(tab)
                Dim cel As RelTabCella

                ' Intestazione
                cel = New RelTabCella(riga)
                cel.StileCrea()
                cel.Stile.SfoColore = System.Drawing.Color.LightGray
                cel.Inserisci("j", RelStileTes.RelCarTipo.Greco)
                cel.Inserisci("' ")
                If fsic.UsaFsTerreno Then
                    cel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                Else
                    cel.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                End If
                cel.Inserisci(UMisGrandezza.AngoloPiano, orel.UMSistema, tau.OpzioniSimbolo)

                cel = New RelTabCella(riga)
                cel.StileCrea()
                cel.Stile.SfoColore = System.Drawing.Color.LightGray
                cel.Inserisci("M")

                cel = New RelTabCella(riga)
                cel.StileCrea()
                cel.Stile.SfoColore = System.Drawing.Color.LightGray
                cel.Inserisci("z")
                cel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                cel.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, tau.OpzioniSimbolo)

                cel = New RelTabCella(riga)
                cel.StileCrea()
                cel.Stile.SfoColore = System.Drawing.Color.LightGray
                cel.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                cel.Inserisci("'")
                cel.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
                cel.Inserisci(UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, tau.OpzioniSimbolo)

                ' Colonne con i dati del problema
                For k = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1

                    ' One row per case: angle, M, critical elevation, stress.
                    riga = New RelTabRiga(tab)
                    cel = New RelTabCella(riga)
                    cel.Inserisci(fi(k), UMisGrandezza.AngoloPiano, _
                                        orel.UMSistema, tau.OpzioniNumero)

                    cel = New RelTabCella(riga)
                    cel.Inserisci(String.Format("{0:N2}", m(k)))

                    cel = New RelTabCella(riga)
                    cel.Inserisci(z1(k), UMisConvenzioni.Tipologia.Lunghezze, _
                                                 orel.UMConvenzioni, tau.OpzioniNumero)
                    cel = New RelTabCella(riga)
                    cel.Inserisci(sigv(k), UMisConvenzioni.Tipologia.Forze, _
                                                  orel.UMConvenzioni, tau.OpzioniNumero)

                Next

                par = New RelEParagrafo(orel.Relazione)
                par.Inserisci("I valori di capacità portante calcolati sono: ")
                ' Capacities are listed in case order, with the unit symbol added once after the
                ' loop.
                For n = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
                    If n > 0 Then
                        par.Inserisci(", ")
                    End If

                    par.Inserisci(dp.Portate.QaacDati(iaac, ida)(n), UMisConvenzioni.Tipologia.Forze, _
                                      orel.UMConvenzioni, tau.OpzioniNumero)
                Next
                par.Inserisci(" ")
                par.Inserisci(UMisConvenzioni.Tipologia.Forze, _
                                  orel.UMConvenzioni, tau.OpzioniSimbolo)
                par.Inserisci(".")

            End If

        End If

        ' True is returned whether or not a report was written.
        Return True

    End Function

    '-----------------------------------------------------------------------------------
    ' Calcola la capacita' portante per pali trivellati con allargamento anulare 
    ' in terreni non coesivi con il metodo del Berezantzev 
    ' Restituisce True o False
    ' dp         : Dati del palo
    ' iaac       : indice dell'allargamento
    ' fsic       : parametri di sicurezza da usare nel calcolo
    ' orel       : opzioni relazione di calcolo
    ' eer        : gestore degli errori
    '-----------------------------------------------------------------------------------
    Public Overrides Function CalcolaQaac(ByVal dp As GeoDatiPalo, ByVal iaac As Integer, _
                                                 ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, _
                                                 ByVal eer As IErrAscoltatoreEsteso) As Boolean

        ' The same three-step sequence as CalcolaQb, applied to enlargement iaac. The first step's
        ' index is reused by the next two.
        Dim ida As Integer

        ' Prima componente
        ida = CalcolaQaacConAreaBase1(dp, iaac, Geo.MCalPaloQb.Berezantzev, 1, fsic, orel, eer)
        ' A negative index from the first step stops the sequence.
        If ida < 0 Then Return False

        ' Seconda componente
        If Not CalcolaQaacConAreaBase2(dp, iaac, ida, fsic, orel, eer) Then Return False

        ' Terza componente
        If Not CalcolaQaacConAreaBase3(dp, iaac, ida, fsic, orel, eer) Then Return False

        ' Reached only when all three steps succeed.
        Return True

    End Function

    '-----------------------------------------------------------------------------------
    ' Calcola spostamento della qc per pali trivellati con allargamento anulare 
    ' in terreni non coesivi con il metodo del Berezantzev 
    ' Restituisce True o False
    ' dp         : Dati del palo
    ' ida        : indice del dato Palo.Portate
    ' iaac       : indice dell'allargamento
    ' fsic       : parametri di sicurezza da usare nel calcolo
    ' eer        : gestore degli errori
    '-----------------------------------------------------------------------------------
    Protected Overrides Function CalcolaSDaacMobil(ByVal dp As GeoDatiPalo, _
                                                   ByVal ida As Integer, _
                                                   ByVal iaac As Integer, _
                                                   ByVal fsic As GeoPalo.OpzCalcolo, _
                                                   ByVal eer As IErrAscoltatoreEsteso) As Boolean

        Dim i As Integer

        For i = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1

            ' s/D is set to 0.05 for every case of this enlargement, whatever the soil data.
            dp.Portate.QaacDati(iaac, ida).SDc(i) = 0.05

        Next i

        ' There is no failure path, so the result is always True.
        Return True

    End Function


    '-----------------------------------------------------------------------------------
    ' True se il metodo è utilizzabile con i parametri del terreno
    ' ist           : indice dello strato del terreno
    ' cdd           : se vale True c'e' presenza di azioni orizzontali
    ' rl            : Relazione
    '-----------------------------------------------------------------------------------
    Public Overrides Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
                                       ByVal cdd As Boolean, _
                                       ByVal rl As IRelInsElementi) As Geo.MCalIndicazione

        ' Scrive il nome del metodo nella relazione
        GeoPalo.AggiungiTestoRelMetodo(Nome(True), rl)

        ' Controlla condizioni necessarie alla applicazione del metodo
        Dim ct As Geo.MCalIndicazione
        ' Checks run in this order: stratum present, loose soil, suitability by class and mode,
        ' then friction data when cdd is set. The first two and the last return NonIndicato at
        ' once. The suitability result is written to the report before the friction check, so both
        ' can appear in it.
        Dim st As GeoTerreno

        ' A missing soil definition is reported with the stratum number counted from 1 and ends
        ' the check as not suitable.
        st = dp.StTerreno(ist)
        If st Is Nothing Then
            GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If

        ' solo terreni sciolti
        If st.Tipo <> Geo.TipoTerreno.Terreno Then
            ' Only TipoTerreno.Terreno strata pass this check. Any other type is rejected with a
            ' message.
            GeoPalo.AggiungiTestoRelErrore("Metodo applicabile solo ai terreni sciolti.", rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If

        ' Controllo che il metodo sia idoneo al caso in esame
        ct = Indicato(dp.Palo.Tipo, st.ClasseTerreno)

        ' Genera testo per la relazione
        GeoPalo.AggiungiTestoRelIdoneita(ct, rl)

        ' In caso di azioni orizzontali controllo dati meccanici
        If cdd AndAlso st.FiNumero <= 0 Then
            ' With cdd set, a stratum that has no friction values is rejected even when its class
            ' and mode were suitable. The suitability text written above stays in the report.
            GeoPalo.AggiungiTestoRelErrore("Non sono definiti valori di resistenza al taglio non drenata.", rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If

        ' Otherwise the result of the class-and-mode check is returned unchanged.
        Return ct

    End Function

    '-----------------------------------------------------------------------------------
    ' Imposta i parametri validi per il metodo scelto
    ' liv           : Applicabilità del metodo
    '-----------------------------------------------------------------------------------
    Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)

    End Sub


    ''' <summary>
    ''' Nome(True) returns the bare name. Nome(False) returns it quoted inside a short sentence
    ''' beginning with "Metodo".
    ''' </summary>
    Public Overrides Function Nome(ByVal ns As Boolean) As String

        If ns Then
            Return Nome()
        Else
            Return String.Format("Metodo ""{0}"".", Nome())
        End If

    End Function


    ''' <summary>
    ''' With ino True, the description is preceded by "Metodo", the name and a period.
    ''' </summary>
    Public Overrides Function Descrizione(ByVal ino As Boolean) As String

        If ino Then
            Return "Metodo " & Nome() & ". " & Descrizione()
        Else
            Return Descrizione()
        End If

    End Function


    ''' <summary>
    ''' There are no parameters of its own to check, so 0 is always returned.
    ''' </summary>
    Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer

        Return 0

    End Function


    ''' <summary>
    ''' Clone uses the copy constructor so the copy has this concrete type and the base's copied
    ''' state.
    ''' </summary>
    Public Overrides Function Clone() As GeoPaloMetQb

        Return New GeoPaloMetQbBerezantzev(Me)

    End Function


    ''' <summary>
    ''' Equality is the base's equality plus a type check, because the class has no fields of its
    ''' own to compare. MyBase.Equals runs before the Nothing test, so a Nothing argument reaches
    ''' the base first.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        If Not MyBase.Equals(obj) Then Return False

        If obj Is Nothing Then Return False

        If Not (TypeOf obj Is GeoPaloMetQbBerezantzev) Then Return False

        Return True

    End Function


    ''' <summary>
    ''' The operators delegate to Equals, so they cannot disagree with it.
    ''' </summary>
    Public Shared Operator =(ByVal a As GeoPaloMetQbBerezantzev, ByVal b As GeoPaloMetQbBerezantzev) As Boolean

        ' A Nothing left operand gives True only when b is Nothing too.
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)

    End Operator


    Public Shared Operator <>(ByVal a As GeoPaloMetQbBerezantzev, ByVal b As GeoPaloMetQbBerezantzev) As Boolean

        ' Defined as the negation of =, so the Nothing cases are handled the same way.
        Return Not (a = b)

    End Operator


    ''' <summary>
    ''' Scrive cio' che serve nel nodo della classe derivata
    ''' (L'ultima scrive l'intestazione)
    ''' </summary>
    Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, _
                                       ByVal ns_uri As String)

        ' Writes a wrapper element named after the class, and the base writes its own content
        ' inside it. The end element must therefore come after MyBase.ConvertiInXml.
        wrt.WriteStartElement("GeoPaloMetQbBerezantzev", ns_uri)

        ' ConvertiDaXml requires exactly this version string and attribute name, so changing
        ' either here breaks reading unless the reader is changed too.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        MyBase.ConvertiInXml(wrt, ns_uri)

        wrt.WriteEndElement()

    End Sub


    ''' <summary>
    ''' Legge cio' che serve dal nodo della classe derivata
    ''' </summary>
    Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, _
                                       ByVal ns_uri As String)

        ' The reader must be on this class's element when called. Any other node or name throws.
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetQbBerezantzev" Then Throw New ErrXmlConvNomeElementoException("GeoPaloMetQbBerezantzev", rdr.LocalName)

        ' Attributi

        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQbBerezantzev", "versione")

        ' versione
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoPaloMetQbBerezantzev", rdr.Value)

        ' Returns from the attribute to the element node so that Depth and Read work from the
        ' element.
        rdr.MoveToElement()

        ' Elementi
        Dim depth As Integer = rdr.Depth

        ' The first Read enters the content. A depth no greater than the element's means the
        ' element was empty or has already closed, so the base has nothing to read.
        rdr.Read()
        If rdr.Depth <= depth Then Return

        Do

            ' Text and whitespace are skipped. The first child element is handed to the base
            ' reader, then XmlEsciDaElemento moves past the rest of this element, so only one
            ' child element is read here.
            If rdr.NodeType = XmlNodeType.Element Then

                MyBase.ConvertiDaXml(rdr, ns_uri)
                XmlConv.XmlEsciDaElemento(rdr, depth)
                Return

            End If

            ' Moves to the next node. Leaving the element's depth ends the loop without calling
            ' the base.
            rdr.Read()
            If rdr.Depth <= depth Then Return

        Loop

    End Sub

    ''' <summary>
    ''' Restituisce il nome dell'elemento
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

        ' With no prefix the bare element name is returned. Otherwise the prefix and a colon come
        ' before it, matching the name that ConvertiInXml writes.
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "GeoPaloMetQbBerezantzev"
        Else
            Return ns_prefix & ":" & "GeoPaloMetQbBerezantzev"
        End If

    End Function

End Class
