' Produces a two-dimensional CAD section for a foundation settlement model: soil layers, water
' tables, the foundation block with its load and settlement, depth dimensions and an SPT test
' profile. CreaStiliDisegno registers every drawing style on the drawing and stores each returned
' index in the m_* fields. The drawing routines then switch styles only through those fields, so
' it has to run on the same drawing before they do. The settlement method selects which influence
' depth from the results of load case isn is read, and that depth sets how far down soil and test
' profiles are drawn. Every routine adds dzdis to vertical coordinates, so the whole section can
' be shifted without changing model data.
Imports System.Math
Imports System.Drawing
Imports MideVan.Cad
Imports MideVan.AppRisorse
Imports MideVan.AppRisorse.Risorse
Imports MideVan.Geo
Imports MideVan.Col
Imports MideVan.Mat
Imports MideVan.Convert
Imports MideVan.G2d
Imports MideVan.GeoTer
Imports MideVan.UMis
Imports MideVan.Model
Imports System.Drawing.Drawing2D

<Serializable()>
Partial Public NotInheritable Class ModCedoGran
    Inherits ModModello
    '
    ' indici stili file
    Private m_stt_str As Int32 = 0 ' tratto stratigrafia
    ''' <summary>
    ''' Each style index below stays 0 until CreaStiliDisegno overwrites it with the index that the
    ''' drawing's style collection returned, so it only has meaning for that drawing.
    ''' </summary>
    Private m_sre_te0 As Int32 = 0 ' retino terreno non coesivo
    Private m_sre_te00 As Int32 = 0 ' retino terreno non coesivo ghiaia
    Private m_sre_te01 As Int32 = 0 ' retino terreno non coesivo sabbia
    Private m_sre_te1 As Int32 = 0 ' retino terreno coesivo
    Private m_sre_te10 As Int32 = 0 ' retino terreno coesivo limo
    Private m_sre_te11 As Int32 = 0 ' retino terreno coesivo argilla
    Private m_sre_te2 As Int32 = 0 ' retino terreno roccia
    Private m_sre_te3 As Int32 = 0 ' retino terreno organico
    Private m_sre_fal As Int32 = 0 ' retino falda
    Private m_sre_fon As Int32 = 0 ' retino fondazione
    Private m_squ_fon As Int32 = 0 ' stile quota fondazione
    Private m_ste_car As Int32 = 0 ' stile testo carichi
    Private m_stt_dgc As Int32 = 0 ' tratto dimensioni generali contenitore
    Private m_stt_dgg As Int32 = 0 ' tratto dimensioni generali griglia
    Private m_stt_dg1 As Int32 = 0 ' tratto dimensione cono e valori incassatura stringa 1
    Private m_stt_dg2 As Int32 = 0 ' tratto dimensione cono e valori incassatura stringa 2
    Private m_ste_dg1 As Int32 = 0 ' testo dimensione cono e valori incassatura stringa 1
    Private m_ste_dg2 As Int32 = 0 ' testo dimensione cono e valori incassatura stringa 2
    Private m_ste_ris As Int32 = 0 ' testo risultati
    '
    Private m_d As ModCedoGranDati ' dati
    ''' <summary>
    ''' Options provide the multipliers for line widths, text heights, dash lengths and colours that
    ''' CreaStiliDisegno applies to the base size.
    ''' </summary>
    Private m_o As ModCedoGranOpzioni ' opzioni
    ''' <summary>
    ''' Results are indexed by load case, as m_r(isn), and supply the settlement values and
    ''' influence depths per method, plus an error text for each method.
    ''' </summary>
    Private m_r As ModCedoGranRisultati ' risultati
    '
    ' costruttore
    Public Sub New()
        AsmControl.AsmStatusCheck(Me.GetType, Me, True)
        m_d = New ModCedoGranDati()
        m_o = New ModCedoGranOpzioni()
        ' Created last because its constructor takes the data and options instances built on the
        ' two previous lines.
        m_r = New ModCedoGranRisultati(m_d, m_o)
    End Sub
    ' proprietà dati
    Public ReadOnly Property Dati As ModCedoGranDati
        Get
            Return m_d
        End Get
    End Property
    ' proprietà opzioni
    Public ReadOnly Property Opzioni As ModCedoGranOpzioni
        Get
            Return m_o
        End Get
    End Property
    ' proprietà risultati
    Public ReadOnly Property Risultati As ModCedoGranRisultati
        Get
            Return m_r
        End Get
    End Property
    '
    ' crea stili di disegno
    Private Sub CreaStiliDisegno(ByVal dis As ICadDisegno, ByVal ind As IndicazioniDisegno)
        ' Every length in the styles below is a multiple of dime, which follows the foundation
        ' width, so text and strokes keep the same proportion to the foundation whatever its size.
        Dim dime As Single
        Dim squ As CadStileQuota
        Dim sre As CadStileRetino
        Dim ste As CadStileTesto
        Dim stt As CadStileTratto
        '
        ' dimensione
        dime = 0.05F * System.Convert.ToSingle(m_d.Fondazione.Base)
        ' Sets the base size to 5% of the foundation base, e.g. Base=40 gives dime=2.0, so a text
        ' option of 1.5 yields 3.0 drawing units; a zero or negative base falls back to 1.0.
        If dime <= 0 Then dime = 1.0F
        ' stile stratigrafia
        stt = dis.Stili.AggiungiStileTratto(dime * m_o.DisStrSpeTra, False)
        stt.DimensioniStile = DimensioniStile.DimensioniReali
        stt.UsaRiempimento = False
        m_stt_str = stt.Indice
        '
        ' stile retino terreno non coesivo
        sre = dis.Stili.AggiungiStileRetino(False)
        sre.DimensioniStile = DimensioniStile.DimensioniReali
        sre.UsaRiempimento = True
        sre.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
        sre.Riempimento.Colore = m_o.DisTerCol0
        sre.Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoNonCoesivo
        ' Hatch tile scale follows the total stratigraphy depth rather than dime, e.g.
        ' StrZMax-StrZMin=2000 gives 0.2 here, 0.1 for gravel, 0.4 for the cohesive patterns and
        ' 0.15 for clay.
        sre.Riempimento.PiastrellaScala = System.Convert.ToSingle(0.0001 * (m_d.Stratigrafia.StrZMax - m_d.Stratigrafia.StrZMin))
        m_sre_te0 = sre.Indice
        ' stile retino terreno non coesivo ghiaia
        sre = dis.Stili.AggiungiStileRetino(False)
        sre.DimensioniStile = DimensioniStile.DimensioniReali
        sre.UsaRiempimento = True
        sre.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
        sre.Riempimento.Colore = m_o.DisTerCol0
        sre.Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoNonCoesivoGhiaia
        sre.Riempimento.PiastrellaScala = System.Convert.ToSingle(0.00005 * (m_d.Stratigrafia.StrZMax - m_d.Stratigrafia.StrZMin))
        m_sre_te00 = sre.Indice
        ' stile retino terreno non coesivo sabbia
        sre = dis.Stili.AggiungiStileRetino(False)
        sre.DimensioniStile = DimensioniStile.DimensioniReali
        sre.UsaRiempimento = True
        sre.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
        sre.Riempimento.Colore = m_o.DisTerCol0
        sre.Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoNonCoesivoSabbia
        sre.Riempimento.PiastrellaScala = System.Convert.ToSingle(0.0001 * (m_d.Stratigrafia.StrZMax - m_d.Stratigrafia.StrZMin))
        m_sre_te01 = sre.Indice
        ' stile retino terreno coesivo
        sre = dis.Stili.AggiungiStileRetino(False)
        sre.DimensioniStile = DimensioniStile.DimensioniReali
        sre.UsaRiempimento = True
        sre.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
        sre.Riempimento.Colore = m_o.DisTerCol1
        sre.Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoCoesivo
        sre.Riempimento.PiastrellaScala = System.Convert.ToSingle(0.0002 * (m_d.Stratigrafia.StrZMax - m_d.Stratigrafia.StrZMin))
        m_sre_te1 = sre.Indice
        ' stile retino terreno coesivo limo
        sre = dis.Stili.AggiungiStileRetino(False)
        sre.DimensioniStile = DimensioniStile.DimensioniReali
        sre.UsaRiempimento = True
        sre.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
        sre.Riempimento.Colore = m_o.DisTerCol1
        sre.Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoCoesivoLimo
        sre.Riempimento.PiastrellaScala = System.Convert.ToSingle(0.0002 * (m_d.Stratigrafia.StrZMax - m_d.Stratigrafia.StrZMin))
        m_sre_te10 = sre.Indice
        ' stile retino terreno coesivo argilla
        sre = dis.Stili.AggiungiStileRetino(False)
        sre.DimensioniStile = DimensioniStile.DimensioniReali
        sre.UsaRiempimento = True
        sre.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
        sre.Riempimento.Colore = m_o.DisTerCol1
        sre.Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoCoesivoArgilla
        sre.Riempimento.PiastrellaScala = System.Convert.ToSingle(0.000075 * (m_d.Stratigrafia.StrZMax - m_d.Stratigrafia.StrZMin))
        m_sre_te11 = sre.Indice
        ' stile retino roccia
        sre = dis.Stili.AggiungiStileRetino(False)
        sre.DimensioniStile = DimensioniStile.DimensioniReali
        sre.UsaRiempimento = True
        sre.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
        sre.Riempimento.Colore = m_o.DisTerCol2
        sre.Riempimento.Piastrella = AppImmaginiStandard.RetinoRoccia
        sre.Riempimento.PiastrellaScala = System.Convert.ToSingle(0.0001 * (m_d.Stratigrafia.StrZMax - m_d.Stratigrafia.StrZMin))
        m_sre_te2 = sre.Indice
        ' stile retino terreno organico
        sre = dis.Stili.AggiungiStileRetino(False)
        sre.DimensioniStile = DimensioniStile.DimensioniReali
        sre.UsaRiempimento = True
        sre.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
        sre.Riempimento.Colore = m_o.DisTerCol3
        sre.Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoOrganico
        sre.Riempimento.PiastrellaScala = System.Convert.ToSingle(0.0001 * (m_d.Stratigrafia.StrZMax - m_d.Stratigrafia.StrZMin))
        m_sre_te3 = sre.Indice
        ' stile retino falda
        sre = dis.Stili.AggiungiStileRetino(False)
        sre.DimensioniStile = DimensioniStile.DimensioniReali
        sre.UsaRiempimento = True
        sre.Riempimento.Tipo = CadDatiTinta.TipoRetino.GradienteLineare
        ' The water hatch is a vertical gradient between two option colours forced to alpha 120
        ' and 80, so layers remain visible beneath it.
        sre.Riempimento.GradLinColore0 = AssegnaAlpha(m_o.DisFalGrad0, 120)
        sre.Riempimento.GradLinColore1 = AssegnaAlpha(m_o.DisFalGrad1, 80)
        sre.Riempimento.GradLinAngolo = 90.0F
        m_sre_fal = sre.Indice
        ' stile retino fondazione
        sre = dis.Stili.AggiungiStileRetino(False)
        sre.DimensioniStile = DimensioniStile.DimensioniReali
        sre.UsaRiempimento = True
        sre.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
        sre.Riempimento.Piastrella = Risorse.NomeImmagine.RetinoCartaAssorbente
        ' The foundation tile scale comes straight from the options and does not depend on dime or
        ' on the stratigraphy depth.
        sre.Riempimento.PiastrellaScala = m_o.DisScaPiaFond
        m_sre_fon = sre.Indice
        '
        ' stile quota fondazione
        squ = dis.Stili.AggiungiStileQuota(dime * m_o.DisAltTesQuo, "Arial", False)
        squ.DimensioniStile = DimensioniStile.DimensioniReali
        squ.AdattaTesto = True
        ' Arrowheads are a quarter of the text height and extension lines at most five text
        ' heights, e.g. dime=2 and DisAltTesQuo=1.5 give text 3.0, arrows 0.75 and extensions up
        ' to 15.
        squ.DimensioniPuntaFreccia = dime * 0.25F * m_o.DisAltTesQuo
        squ.LunghezzaMaxEstensione = dime * 5.0F * m_o.DisAltTesQuo
        m_squ_fon = squ.Indice
        '
        ' stile testo carichi
        ste = dis.Stili.AggiungiStileTesto(dime * m_o.DisAltTesRif, "Arial", False)
        ste.DimensioniStile = DimensioniStile.DimensioniReali
        ' Background fill and border keep the load and settlement label readable on top of the
        ' hatched foundation.
        ste.UsaSfondo = True
        ste.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
        ste.RiempimentoSfondo.Colore = Color.LemonChiffon
        ste.UsaBordo = True
        m_ste_car = ste.Indice
        ' stile testo risultati
        ste = dis.Stili.AggiungiStileTesto(dime * m_o.DisAltTesRis, "Arial", False)
        ste.DimensioniStile = DimensioniStile.DimensioniReali
        ste.UsaSfondo = True
        ste.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
        ste.RiempimentoSfondo.Colore = Color.LightYellow
        ste.UsaBordo = True
        m_ste_ris = ste.Indice
        '
        ' stile tratto dime gen contenitore
        stt = dis.Stili.AggiungiStileTratto(dime * m_o.DisDiaSpeCon, False)
        stt.DimensioniStile = DimensioniStile.DimensioniReali
        m_stt_dgc = stt.Indice
        ' stile tratto dime gen griglia
        stt = dis.Stili.AggiungiStileTratto(dime * m_o.DisDiaSpeGri, False)
        stt.DimensioniStile = DimensioniStile.DimensioniReali
        ' Dash pattern is one dash of dime*DisDiaDimTra followed by a gap of half that, e.g. 2.0
        ' and 1.0; the grid and string 2 styles are dashed, while the container and string 1
        ' styles are solid.
        stt.Tratto.Tratteggio = {dime * m_o.DisDiaDimTra, 0.5F * dime * m_o.DisDiaDimTra}
        m_stt_dgg = stt.Indice
        ' stile tratto dimensione cono e valori incassatura stringa 1
        stt = dis.Stili.AggiungiStileTratto(dime * m_o.DisDiaSpeSt1, False)
        stt.DimensioniStile = DimensioniStile.DimensioniReali
        m_stt_dg1 = stt.Indice
        ' stile tratto dimensione cono e valori incassatura stringa 2
        stt = dis.Stili.AggiungiStileTratto(dime * m_o.DisDiaSpeSt2, False)
        stt.DimensioniStile = DimensioniStile.DimensioniReali
        stt.Tratto.Tratteggio = {dime * m_o.DisDiaDimTra, 0.5F * dime * m_o.DisDiaDimTra}
        m_stt_dg2 = stt.Indice
        ' stile testo dimensione cono e valori incassatura stringa 1
        ste = dis.Stili.AggiungiStileTesto(dime * m_o.DisDiaAltTs1, "Arial", False)
        ste.DimensioniStile = DimensioniStile.DimensioniReali
        ' Axis labels and reading values are drawn without background or border so they do not
        ' hide the grid lines.
        ste.UsaSfondo = False
        ste.UsaBordo = False
        m_ste_dg1 = ste.Indice
        ' stile testo dimensione cono e valori incassatura stringa 2
        ste = dis.Stili.AggiungiStileTesto(dime * m_o.DisDiaAltTs2, "Arial", False)
        ste.DimensioniStile = DimensioniStile.DimensioniReali
        ste.UsaSfondo = False
        ste.UsaBordo = False
        m_ste_dg2 = ste.Indice
        '
    End Sub
    '
    ' disegna errore
    Private Sub DisegnaErrore(ByVal dis As ICadDisegno, ByVal met As ModMetodo, ByVal dzdis As Double)
        ' Replaces the section when a method fails: a box 1.5 foundation widths wide and one
        ' foundation height tall, centred on X0, with its top edge at the stratigraphy ZMax
        ' shifted by dzdis.
        Dim bas As Double = 1.5 * m_d.Fondazione.Base
        Dim alt As Double
        Dim p0 As G2dPunto
        Dim str As String
        '
        alt = m_d.Fondazione.Altezza
        '
        Dim zmx As Double = m_d.Stratigrafia.ZMax
        p0 = New G2dPunto(m_d.Fondazione.X0 - 0.5 * bas, zmx - alt + dzdis)
        str = "Errore"
        ' A method outside the three handled cases leaves just the text "Errore"; otherwise the
        ' method name is followed by its own error message from the results.
        Select Case met
            Case ModMetodo.BurlandBurbidge
                str = "Metodo di Burland e Burbidge" + Environment.NewLine + m_r.ErroreBur
            Case ModMetodo.Schmertmann
                str = "Metodo di Schmertmann" + Environment.NewLine + m_r.ErroreSch
            Case ModMetodo.BerardiLancellotta
                str = "Metodo di Berardi e Lancellotta" + Environment.NewLine + m_r.ErroreBer
        End Select
        '
        ' box errore
        dis.Stili.AttivaStileTratto(m_stt_dgc)
        dis.AggiungiSegmento(p0, p0.Traslato(bas, 0.0), "", Color.Black)
        dis.AggiungiSegmento(p0.Traslato(bas, 0.0), p0.Traslato(bas, alt), "", Color.Black)
        dis.AggiungiSegmento(p0, p0.Traslato(0.0, alt), "", Color.Black)
        dis.AggiungiSegmento(p0.Traslato(0.0, alt), p0.Traslato(bas, alt), "", Color.Black)
        ' The style is chosen by name here, not through a stored index, so the error text does not
        ' depend on the sizes set up in CreaStiliDisegno.
        dis.Stili.AttivaStileTesto("Predefinito")
        dis.AggiungiCasellaTesto(p0, bas, alt, str, 0.0, G2d.Allineamento.Centrato, MCAdattamento.Adatta, G2d.MarginiRett.Zero, "", Color.Red)

    End Sub
    '
    ' disegna terreno
    Private Sub DisegnaTerreno(ByVal dis As ICadDisegno, ByVal met As ModMetodo, ByVal isn As Int32, ByVal dzdis As Double)
        ' Draws each layer clipped between its top and wrr, then the active water tables, then the
        ' vertical dimensions left of the foundation.
        Dim p As G2dPoligono
        Dim q1 As G2dPunto
        Dim q2 As G2dPunto
        Dim p0 As G2dPunto
        '
        Dim wrr As Double
        '
        Select Case met
            Case ModMetodo.BurlandBurbidge
                ' With the Fh option the drawn depth is capped at MetBurApplicaFhHcomp, e.g.
                ' Zmin=-100, RBurZi=300 and Hcomp=200 give wrr=-300 instead of -400.
                If m_d.MetBurApplicaFh Then
                    wrr = m_d.Fondazione.Zmin - Min(m_r(isn).RBurZi, m_d.MetBurApplicaFhHcomp)
                Else
                    wrr = m_d.Fondazione.Zmin - m_r(isn).RBurZi
                End If
            Case ModMetodo.Schmertmann
                wrr = m_d.Fondazione.Zmin - m_r(isn).RSchZiNul
            Case ModMetodo.BerardiLancellotta
                wrr = m_d.Fondazione.Zmin - m_r(isn).RBerZi
        End Select
        '
        ' terreno
        For i As Int32 = 0 To m_d.StrNumero - 1
            ' Any layer whose polygon comes back as Nothing is skipped, style activation included.
            p = m_d.PoliCircFond(m_d.StrZ0(i), wrr)
            If Not p Is Nothing Then
                ' stile
                dis.Stili.AttivaStileTratto(m_stt_str)
                ' Rock gets its own hatch; for soils the subgroup picks gravel (G*), sand (S*),
                ' silt (ML, MH, OL) or clay (CL, CH, OH) patterns, and every other subgroup or
                ' soil type falls back to the organic hatch.
                Select Case m_d.Stratigrafia.Strato(i).Terra.Tipo
                    Case TipoTerreno.Roccia
                        dis.Stili.AttivaStileRetino(m_sre_te2)
                    Case TipoTerreno.Terreno
                        Select Case m_d.Stratigrafia.Strato(i).Terra.ClasseTerreno.Sottogruppo
                            Case GeoClasseTerreno.SUSottoGruppo.GW, GeoClasseTerreno.SUSottoGruppo.GP, GeoClasseTerreno.SUSottoGruppo.GM, GeoClasseTerreno.SUSottoGruppo.GC
                                dis.Stili.AttivaStileRetino(m_sre_te00)
                            Case GeoClasseTerreno.SUSottoGruppo.SW, GeoClasseTerreno.SUSottoGruppo.SP, GeoClasseTerreno.SUSottoGruppo.SM, GeoClasseTerreno.SUSottoGruppo.SC
                                dis.Stili.AttivaStileRetino(m_sre_te01)
                            Case GeoClasseTerreno.SUSottoGruppo.ML, GeoClasseTerreno.SUSottoGruppo.MH, GeoClasseTerreno.SUSottoGruppo.OL
                                dis.Stili.AttivaStileRetino(m_sre_te10)
                            Case GeoClasseTerreno.SUSottoGruppo.CL, GeoClasseTerreno.SUSottoGruppo.CH, GeoClasseTerreno.SUSottoGruppo.OH
                                dis.Stili.AttivaStileRetino(m_sre_te11)
                            Case Else
                                dis.Stili.AttivaStileRetino(m_sre_te3)
                        End Select
                    Case Else
                        dis.Stili.AttivaStileRetino(m_sre_te3)
                End Select
                ' Polygons are built in model coordinates and shifted only here, just before being
                ' added, so the data stays untouched by the display offset.
                p.Trasla(New G2dVettore(0.0, dzdis))
                dis.AggiungiPoligono(p, "", Color.FromArgb(80, 89, 49, 25))
                If met = ModMetodo.BurlandBurbidge Then
                    If m_d.MetBurApplicaFh Then
                        ' When the influence depth exceeds the cap, the band between the capped
                        ' and full depths is added in semi-transparent grey; this sits inside the
                        ' layer loop, so it is added again for every layer that produced a
                        ' polygon.
                        If m_r(isn).RBurZi > m_d.MetBurApplicaFhHcomp Then
                            p = m_d.PoliSottoFond(wrr, m_d.Fondazione.Zmin - m_r(isn).RBurZi)
                            If Not p Is Nothing Then
                                dis.Stili.AttivaStileTratto("Nascosto")
                                dis.Stili.AttivaStileRetino("Predefinito")
                                p.Trasla(New G2dVettore(0.0, dzdis))
                                dis.AggiungiPoligono(p, "", Color.FromArgb(80, 120, 120, 120))
                            End If
                        End If
                    End If
                End If
            End If
        Next i
        ' falda
        For i As Int32 = 0 To m_d.FalNumero - 1
            ' Inactive water tables are skipped; active ones are filled from their level down to
            ' wrr with the gradient hatch.
            If m_d.FalAttiva(i) Then
                p = m_d.PoliCircFond(m_d.FalZ0(i), wrr)
                If Not p Is Nothing Then
                    ' stile
                    dis.Stili.AttivaStileTratto(m_stt_str)
                    dis.Stili.AttivaStileRetino(m_sre_fal)
                    p.Trasla(New G2dVettore(0.0, dzdis))
                    dis.AggiungiPoligono(p, "", Color.FromArgb(120, 0, 0, 200))
                End If
            End If
        Next i
        '
        ' quota fondazione
        dis.Stili.AttivaStileQuota(m_squ_fon)
        ' The embedment dimension, from ground level to foundation level, appears only when the
        ' foundation lies below ground.
        If m_d.Stratigrafia.ZCampagna - m_d.Fondazione.Zmin > 0 Then
            q1 = New G2dPunto(m_d.Fondazione.XMin - 0.25 * m_d.Fondazione.Base, m_d.Fondazione.Zmin + dzdis)
            q2 = New G2dPunto(m_d.Fondazione.XMin - 0.25 * m_d.Fondazione.Base, m_d.Stratigrafia.ZCampagna + dzdis)
            p0 = q1.Traslato(-0.7 * m_d.Fondazione.Altezza, 0.0)
            dis.AggiungiQuota(q1, q2, p0, TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Color.Black)
        End If
        ' The influence-depth dimension from wrr up to the foundation base is always drawn, on the
        ' same vertical line a quarter base left of XMin, with its label offset 0.7 foundation
        ' heights further left.
        q1 = New G2dPunto(m_d.Fondazione.XMin - 0.25 * m_d.Fondazione.Base, wrr + dzdis)
        q2 = New G2dPunto(m_d.Fondazione.XMin - 0.25 * m_d.Fondazione.Base, m_d.Fondazione.Zmin + dzdis)
        p0 = q1.Traslato(-0.7 * m_d.Fondazione.Altezza, 0.0)
        dis.AggiungiQuota(q1, q2, p0, TipoQuota.Allineata, G2d.Allineamento.SopraCentro, "", Color.Black)
    End Sub
    '
    ' disegna fondazione
    Private Sub DisegnaFond(ByVal dis As ICadDisegno, ByVal ind As IndicazioniDisegno, ByVal met As ModMetodo, ByVal isn As Int32, ByVal dzdis As Double)
        ' Draws the foundation outline with its hatch, writes the load N and the chosen method's
        ' settlement s inside it, and dimensions its width above.
        Dim p As G2dPoligono
        Dim str As String
        Dim alli As G2d.Allineamento
        '
        ' stile dimensioni generali contenitore
        dis.Stili.AttivaStileTratto(m_stt_dgc)
        dis.Stili.AttivaStileRetino(m_sre_fon)
        p = m_d.Fondazione.Vertici
        p.Trasla(New G2dVettore(0.0, dzdis))
        dis.AggiungiPoligono(p, "", Color.Black)
        '
        Dim cq As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        str = String.Format("N={0}", ind.UMConvenzioni.TestoMisura(m_d.SolN(isn), UMisConvenzioni.Tipologia.Forze, cq))
        Select Case met
            Case ModMetodo.BurlandBurbidge
                str = str + String.Format(" s={0}", ind.UMConvenzioni.TestoMisura(m_r(isn).RBurS, UMisConvenzioni.Tipologia.Lunghezze, cq))
            Case ModMetodo.Schmertmann
                str = str + String.Format(" s={0}", ind.UMConvenzioni.TestoMisura(m_r(isn).RSchS, UMisConvenzioni.Tipologia.Lunghezze, cq))
            Case ModMetodo.BerardiLancellotta
                str = str + String.Format(" s={0}", ind.UMConvenzioni.TestoMisura(m_r(isn).RBerS, UMisConvenzioni.Tipologia.Lunghezze, cq))
        End Select
        dis.Stili.AttivaStileTesto(m_ste_car)
        alli = New G2d.Allineamento(AllinOriz.Centro, AllinVert.Centro)
        ' The label box starts Base/12 from the left edge and a quarter height above the bottom,
        ' spanning 5/6 of the base and half the height, so it is centred; e.g. Base=120 gives an
        ' inset of 10 and width 100.
        dis.AggiungiCasellaTesto(m_d.Fondazione.PuntoInferioreSinistro.Traslato(m_d.Fondazione.Base / 12.0, m_d.FonAltezza / 4.0 + dzdis), 5.0 * m_d.Fondazione.Base / 6.0, m_d.FonAltezza / 2.0, str, 0.0, alli, MCAdattamento.Restringi, G2d.MarginiRett.Zero, "", Color.Black)
        '
        ' quota fondazione
        dis.Stili.AttivaStileQuota(m_squ_fon)
        alli = New G2d.Allineamento(AllinOriz.Centro, AllinVert.Sopra)
        ' The width dimension runs along the top edge, and its text line is placed 0.7 foundation
        ' heights above it.
        dis.AggiungiQuota(m_d.Fondazione.PuntoSuperioreSinistro.Traslato(0.0, dzdis), m_d.Fondazione.PuntoSuperioreDestro.Traslato(0.0, dzdis), m_d.Fondazione.PuntoSuperioreSinistro.Traslato(0.0, 0.7 * m_d.Fondazione.Altezza + dzdis), TipoQuota.Allineata, alli, "", Color.Black)
    End Sub
    '
    ' disegna prova
    Private Sub DisegnaProva(ByVal dis As ICadDisegno, ByVal met As ModMetodo, ByVal isn As Int32, ByVal dzdis As Double)
        ' Unlike DisegnaTerreno, the Burland-Burbidge depth here is not capped by the Fh option,
        ' so the test profile always reaches the full influence depth.
        Dim alt As Double
        Dim lar As Double
        Dim pl As G2dPunto
        Dim wrr As Double
        '
        Select Case met
            Case ModMetodo.BurlandBurbidge
                wrr = m_d.Fondazione.Zmin - m_r(isn).RBurZi
            Case ModMetodo.Schmertmann
                wrr = m_d.Fondazione.Zmin - m_r(isn).RSchZiNul
            Case ModMetodo.BerardiLancellotta
                wrr = m_d.Fondazione.Zmin - m_r(isn).RBerZi
        End Select
        '
        m_d.RettLatoFond(m_d.Stratigrafia.ZCampagna, wrr, pl, lar, alt)
        Select Case met
            Case ModMetodo.BurlandBurbidge
                DisegnaProvaSPT(dis, pl.x, dzdis, lar, m_d.Stratigrafia.ZCampagna, wrr)
            Case ModMetodo.Schmertmann
                DisegnaProvaCPT(dis, pl.x, dzdis, lar, m_d.Stratigrafia.ZCampagna, wrr)
                DisegnaIndiceIc(dis, pl.x, dzdis, lar, m_d.Stratigrafia.ZCampagna, wrr, isn)
            Case ModMetodo.BerardiLancellotta
                ' For Berardi-Lancellotta the correlation decides the panels: Skempton gives SPT
                ' only, Jamiolkowski gives CPT only, Media gives both, with the CPT panel shifted
                ' 1.15 widths right to leave a 15% gap.
                If m_d.DatiBer.MetodoDR = CorrelazioneDR.Skempton OrElse m_d.DatiBer.MetodoDR = CorrelazioneDR.Media Then
                    DisegnaProvaSPT(dis, pl.x, dzdis, lar, m_d.Stratigrafia.ZCampagna, wrr)
                    pl.x += 1.15 * lar
                End If
                If m_d.DatiBer.MetodoDR = CorrelazioneDR.Jamiolkowski OrElse m_d.DatiBer.MetodoDR = CorrelazioneDR.Media Then
                    DisegnaProvaCPT(dis, pl.x, dzdis, lar, m_d.Stratigrafia.ZCampagna, wrr)
                End If
        End Select
    End Sub
    '
    ' disegna prova SPT
    Private Sub DisegnaProvaSPT(ByVal dis As ICadDisegno, ByVal x0 As Double, ByVal dzdis As Double, ByVal lar As Double, ByVal zmax As Double, ByVal zmin As Double)
        ' Draws a framed panel from zmax to zmin with an Nspt axis, a depth grid and one marker
        ' per SPT reading found in that depth range.
        Dim iz1 As Int32
        Dim iz2 As Int32
        Dim ny As Int32
        Dim q1 As G2dPunto
        Dim q2 As G2dPunto
        Dim alf As Double
        Dim nmi As Double
        Dim nma As Double
        Dim nmp As Double
        Dim zma As Double
        Dim zmi As Double
        '
        ' stile tratto dimensioni generali contenitore
        dis.Stili.AttivaStileTratto(m_stt_dgc)
        ' indicazioni grafiche
        dis.AggiungiSegmento(New G2dPunto(x0, zmax + dzdis), New G2dPunto(x0 + lar, zmax + dzdis), "", Color.Black)
        dis.AggiungiSegmento(New G2dPunto(x0, zmax + dzdis), New G2dPunto(x0, zmin + dzdis), "", Color.Black)
        dis.AggiungiSegmento(New G2dPunto(x0, zmin + dzdis), New G2dPunto(x0 + lar, zmin + dzdis), "", Color.Black)
        dis.AggiungiSegmento(New G2dPunto(x0 + lar, zmax + dzdis), New G2dPunto(x0 + lar, zmin + dzdis), "", Color.Black)
        '
        If SondaggiQuote(m_d.ProvaSPT, zmax, zmin, iz1, iz2) Then
            ' The horizontal axis runs from nmp=0 to the largest N in the range, so alf is drawing
            ' units per blow, e.g. lar=60 and a maximum N of 24 give alf=2.5.
            nma = NInd(m_d.ProvaSPT, IndiceNMax(m_d.ProvaSPT, iz1, iz2 - iz1 + 1))
            nmp = 0.0
            Dim alli As New G2d.Allineamento(AllinOriz.Centro, AllinVert.Centro)
            dis.Stili.AttivaStileTesto("Predefinito")
            ' The "Nspt" title box is lar/6 wide and lar/12 tall, centred on the panel and raised
            ' lar/24 above the top edge.
            dis.AggiungiCasellaTesto(New G2dPunto(x0 + lar / 2.0 - lar / 12.0, zmax + lar / 24.0 + dzdis), lar / 6.0, lar / 12.0, "Nspt", 0.0, alli, MCAdattamento.Adatta, G2d.MarginiRett.Zero, "", Color.Red)
            ' indicazioni asse Nspt
            alli = New G2d.Allineamento(AllinOriz.Centro, AllinVert.Sotto)
            alf = lar / (nma - nmp)
            nmi = ArrotondaPerEccesso(nmp, 5.0)
            nma = ArrotondaPerDifetto(nma, 5.0)
            ' ny counts 5-blow intervals, so with nmi=0 and nma=20 the loop draws five grid lines
            ' at N=0, 5, 10, 15 and 20.
            ny = CInt((nma - nmi) / 5.0)
            For i As Int32 = 0 To ny
                ' stile tratto dimensioni generali griglia
                q1 = New G2dPunto(x0 + alf * (nmi + 5.0 * i - nmp), zmax + dzdis)
                q2 = New G2dPunto(x0 + alf * (nmi + 5.0 * i - nmp), zmin + dzdis)
                dis.Stili.AttivaStileTratto(m_stt_dgg)
                dis.AggiungiSegmento(q1, q2, "", Color.Black)
                dis.Stili.AttivaStileTesto(m_ste_dg2)
                ' N labels sit below the bottom edge, shifted down by half the string-2 text
                ' height.
                dis.AggiungiTesto(q2.Traslato(0.0, -0.5F * dis.Stili.StileTesto(m_ste_dg2).Testo.Altezza), String.Format("{0:N0}", nmi + 5.0 * i), 0.0, alli, "", Color.Black)
            Next i
            ' indicazioni asse z
            alli = New G2d.Allineamento(AllinOriz.Destra, AllinVert.Centro)
            ' Depth grid lines use 100-unit steps between the rounded limits, e.g. zma=0 and
            ' zmi=-500 give ny=5 and lines at 0, -100 … -500.
            zma = ArrotondaPerDifetto(zmax, 100.0)
            zmi = ArrotondaPerEccesso(zmin, 100.0)
            ny = CInt((zma - zmi) / 100.0)
            For i As Int32 = 0 To ny
                q1 = New G2dPunto(x0, zma - i * ((zma - zmi) / ny) + dzdis)
                q2 = New G2dPunto(x0 + lar, zma - i * ((zma - zmi) / ny) + dzdis)
                dis.Stili.AttivaStileTratto(m_stt_dgg)
                dis.AggiungiSegmento(q1, q2, "", Color.Black)
                dis.Stili.AttivaStileTesto(m_ste_dg2)
                ' The label subtracts dzdis again so it shows the model depth, not the shifted
                ' drawing coordinate.
                dis.AggiungiTesto(q2.Traslato(0.5F * dis.Stili.StileTesto(m_ste_dg2).Testo.Altezza, 0.0), String.Format("{0:N0}", q1.y - dzdis), 0.0, alli, "", Color.Black)
            Next i
            ' qn
            alli = New G2d.Allineamento(AllinOriz.Destra, AllinVert.Sopra)
            For i As Int32 = iz1 To iz2
                ' Each reading sits at x proportional to its N and at its own depth, as a red
                ' circle whose radius is half the string-1 text height, with "N=value" anchored at
                ' its upper right.
                q1 = New G2dPunto(x0 + alf * NInd(m_d.ProvaSPT, i), m_d.ProvaSPT.Z(i) + dzdis)
                dis.Stili.AttivaStileTratto("Nascosto")
                dis.Stili.AttivaStileRetino("Predefinito")
                dis.AggiungiCerchio(q1, 0.5F * dis.Stili.StileTesto(m_ste_dg1).Testo.Altezza, "SPT", Color.Red)
                ' stile testo dimensione cono e valori incassatura stringa 1
                dis.Stili.AttivaStileTesto(m_ste_dg1)
                dis.AggiungiTesto(q1, String.Format("N={0}", NInd(m_d.ProvaSPT, i)), 0.0, alli, "", Color.Black)
            Next i
        End If
        '
    End Sub
    '
End Class
