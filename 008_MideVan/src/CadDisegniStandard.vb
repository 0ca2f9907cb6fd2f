' Adds structural-load symbols (forces, uniform and trapezoidal distributed loads, couples),
' Cartesian graphs and colour legends to an ICadDisegno, casting it to ICadBlocco to add each
' entity. Each load routine has two overloads. The size-based one creates new styles through the
' private Crea*Forza factories and passes their Indice values to the index-based one, which only
' adds geometry. Load labels come from UMis.TestoNumeroDaIndice with the shared m_opz_tes, which
' the module constructor sets up. A graph goes from a style overload that finds or creates named
' styles, through InfoGrafico, which fixes ranges and the data frame, to the index overload that
' draws it layer by layer; legend rectangles all come from DatiLegenda.
Option Explicit On

Imports System.Drawing
Imports MideVan.G2d
Imports System.Math

''' <summary>
''' Funzioni di disegno di vari "elementi" (es. forza, coppia, ...)
''' La geometria è indipendente dall'unità di misura; quest'ultima
''' può essere specificata o meno come variabile enumerativa
''' </summary>
Public Module CadDisegniStandard

    ''' <summary>
    ''' Colours read by the private style factories at the end of the module. m_col_for_tra fills
    ''' the stroke style and m_col_for_ret is the start colour of the gradient hatch. The
    ''' m_col_for_tes* fields colour the text, background and border of the couple label style. The
    ''' m_col_for_vet_* fields colour the shaft, text, text background and text border of the vector
    ''' style.
    ''' </summary>
    Private m_col_for_tra As Color = Color.Black    ' colore_forze_tratto
    Private m_col_for_ret As Color = Color.Blue     ' colore_forze_retino
    Private m_col_for_tes As Color = Color.Black    ' colore_forze_testo
    Private m_col_for_tes_sfo As Color = Color.LemonChiffon ' colore_forze_sfondo
    Private m_col_for_tes_bor As Color = Color.Black        ' colore_forze_bordo
    Private m_col_for_vet_ast As Color = Color.Black        ' colore_forze_asta
    Private m_col_for_vet_tes As Color = Color.Black        ' colore_forze_testo
    Private m_col_for_vet_ste As Color = Color.LemonChiffon ' colore_forze_sfondo_testo
    Private m_col_for_vet_bte As Color = Color.Black        ' colore_forze_bordo_testo

    ''' <summary>
    ''' Formatting options shared by every force, distributed-load and couple label. Being
    ''' module-level, one configuration applies to all calls, and any change to it affects every
    ''' later label.
    ''' </summary>
    Private m_opz_tes As New UMis.OpzTestoNumero ' opzioni testo numero per i valori delle forze ed i carichi distribuiti

    ''' <summary>
    ''' In a Module, Sub New is the shared constructor. It runs once before the module is first
    ''' used, so labels are rounded to 4 significant figures from the very first drawing call.
    ''' </summary>
    Sub New()

        m_opz_tes.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
        m_opz_tes.CifreSignificative = 4

    End Sub

    ''' <summary>
    ''' Disegna una forza (o reazione vincolare) come vettore
    ''' </summary>
    ''' <param name="pt">punto di applicazione della forza</param>
    ''' <param name="fz">vettore della forza espressa nell'unità di misura um</param>
    ''' <param name="dis">disegno nel quale inserire gli elementi</param>
    ''' <param name="alt_tes">altezza del testo</param>
    ''' <param name="spe_tra">spessore del tratto</param>
    ''' <param name="lun_ast">lunghezza dell'asta del vettore</param>
    ''' <param name="um">unità di misura della forza</param>
    Public Sub DisegnaForza(ByVal pt As G2dPunto, _
                            ByVal fz As G2dVettore, _
                            ByVal dis As ICadDisegno, _
                            ByVal alt_tes As Double, _
                            ByVal spe_tra As Double, _
                            ByVal lun_ast As Double, ByVal um As UMis.UnitaForza)

        ' Each call adds another vector style to dis.Stili through CreaStileVettoreForza. That
        ' style sets both the minimum and the maximum shaft length to lun_ast, so the arrow has
        ' the same drawn length for every force modulus and only the label carries the magnitude.
        Dim stve As CadStileVettore = CreaStileVettoreForza(dis, alt_tes, spe_tra, lun_ast)

        ' The new style is referenced only through its Indice, which is what the index overload
        ' and AggiungiVettore expect.
        DisegnaForza(pt, fz, dis, stve.Indice, um)

    End Sub

    ''' <summary>
    ''' Disegna una forza (o reazione vincolare) come vettore
    ''' </summary>
    ''' <param name="pt">punto di applicazione della forza</param>
    ''' <param name="fz">vettore della forza espressa nell'unità di misura um</param>
    ''' <param name="dis">disegno nel quale inserire gli elementi</param>
    ''' <param name="istve">stile di vettore</param>
    ''' <param name="um">unità di misura della forza</param>
    Public Sub DisegnaForza(ByVal pt As G2dPunto, _
                            ByVal fz As G2dVettore, _
                            ByVal dis As ICadDisegno, _
                            ByVal istve As Integer, ByVal um As UMis.UnitaForza)

        ' Only the modulus is formatted, because the vector fz itself goes to AggiungiVettore and
        ' gives the arrow direction. The value is formatted as a Forza dimension in unit um with
        ' the module-wide rounding options.
        Dim t As String = UMis.TestoNumeroDaIndice(fz.Modulo, _
                                                   UMis.Dimensione.Forza, _
                                                   UMis.TipoDimensione.Diretta, _
                                                   1, _
                                                   um, _
                                                   m_opz_tes)


        ' The label is aligned SopraCentro, with black colour and an empty name string. pt is the
        ' application point, and the style index istve sets shaft, head and text appearance.
        CType(dis, ICadBlocco).AggiungiVettore(pt, fz, False, t, G2d.Allineamento.SopraCentro, String.Empty, Color.Black, istve)

    End Sub

    ''' <summary>
    ''' Disegna un carico uniformemente distribuito
    ''' </summary>
    ''' <param name="p0c">punto iniziale della curva (sulla linea d'asse)</param>
    ''' <param name="p1c">punto finale della curva (sulla linea d'asse)</param>
    ''' <param name="q">ampiezza del carico uniforme</param>
    ''' <param name="dis">disegno nel quale inserire gli elementi</param>
    ''' <param name="alt_tes">altezza del testo</param>
    ''' <param name="spe_tra">spessore del tratto</param>
    ''' <param name="lun_ast">lunghezza di riferimento della freccia del carico</param>
    Public Sub DisegnaCaricoUniforme(ByVal p0c As G2dPunto, _
                                     ByVal p1c As G2dPunto, _
                                     ByVal q As Double, _
                                     ByVal dis As ICadDisegno, _
                                     ByVal alt_tes As Double, _
                                     ByVal spe_tra As Double, _
                                     ByVal lun_ast As Double, ByVal um As UMis.UnitaCaricoLineare)

        ' Three new styles are made per call: a stroke style of thickness spe_tra for the band
        ' outline, a gradient hatch for the band fill and a vector style for the end arrows.
        ' lun_ast is also forwarded as alc, the drawn height of the load, so the arrows and the
        ' band scale together.
        Dim strt As CadStileTratto = CreaStileTrattoForza(dis, _
                                                          spe_tra)

        Dim stre As CadStileRetino = CreaStileRetinoForza(dis)

        Dim stve As CadStileVettore = CreaStileVettoreForza(dis, _
                                                            alt_tes, spe_tra, lun_ast)

        DisegnaCaricoUniforme(p0c, p1c, q, lun_ast, dis, strt.Indice, stre.Indice, stve.Indice, um)

    End Sub

    ''' <summary>
    ''' Disegna un carico uniformemente distribuito
    ''' </summary>
    ''' <param name="p0c">punto iniziale della curva (sulla linea d'asse)</param>
    ''' <param name="p1c">punto finale della curva (sulla linea d'asse)</param>
    ''' <param name="q">ampiezza del carico uniforme</param>
    ''' <param name="dis">disegno nel quale inserire gli elementi</param>
    ''' <param name="isttr">indice stile tratto</param>
    ''' <param name="istre">indice stile retino</param>
    ''' <param name="istve">indice stile vettore</param>
    ''' <param name="alc">altezza del carico rappresentato</param>
    Public Sub DisegnaCaricoUniforme(ByVal p0c As G2dPunto, _
                                     ByVal p1c As G2dPunto, _
                                     ByVal q As Double, _
                                     ByVal alc As Double, _
                                     ByVal dis As ICadDisegno, _
                                     ByVal isttr As Integer, _
                                     ByVal istre As Integer, _
                                     ByVal istve As Integer, ByVal um As UMis.UnitaCaricoLineare)

        ' Abs(q) is labelled because the sign of q is shown by the orientation of the arrows and
        ' the band, chosen below.
        Dim t As String = UMis.TestoNumeroDaIndice(Abs(q), _
                                                   UMis.Dimensione.CaricoLineare, _
                                                   UMis.TipoDimensione.Diretta, _
                                                   1, _
                                                   um, _
                                                   m_opz_tes)


        ' Positive q draws (0, alc) arrows from the axis points with the flag True and a band from
        ' the axis up to 5% of alc. Any other q, zero included, draws (0, −alc) arrows with the
        ' flag False and a band between 95% and 100% of alc above the axis. With alc = 2 and p0c =
        ' (0, 0), a positive load gets a band from y 0 to 0.1 and a negative one a band from y 1.9
        ' to 2.
        If (q > 0) Then

            Dim vf As New G2dVettore(0, alc)

            ' The same text is attached to both end arrows: below-centre at the start point and
            ' above-centre at the end point.
            CType(dis, ICadBlocco).AggiungiVettore(p0c, vf, True, t, G2d.Allineamento.SottoCentro, String.Empty, Color.Black, istve)
            CType(dis, ICadBlocco).AggiungiVettore(p1c, vf, True, t, G2d.Allineamento.SopraCentro, String.Empty, Color.Black, istve)

            ' The vertices run along the axis and back along the offset edge, so the four points
            ' outline a thin band without crossing edges. The outline uses isttr and the fill uses
            ' istre.
            Dim qpol As New G2dPoligono(4)
            qpol(0) = p0c
            qpol(1) = p1c
            qpol(2) = p1c.Traslato(0, 0.05 * alc)
            qpol(3) = p0c.Traslato(0, 0.05 * alc)

            CType(dis, ICadBlocco).AggiungiPoligono(qpol, String.Empty, Color.Black, isttr, istre)

        Else

            Dim vf As New G2dVettore(0, -alc)

            CType(dis, ICadBlocco).AggiungiVettore(p0c, vf, False, t, G2d.Allineamento.SottoCentro, String.Empty, Color.Black, istve)
            CType(dis, ICadBlocco).AggiungiVettore(p1c, vf, False, t, G2d.Allineamento.SopraCentro, String.Empty, Color.Black, istve)

            Dim qpol As New G2dPoligono(4)
            qpol(0) = p0c.Traslato(0, alc)
            qpol(1) = p1c.Traslato(0, alc)
            qpol(2) = p1c.Traslato(0, 0.95 * alc)
            qpol(3) = p0c.Traslato(0, 0.95 * alc)

            CType(dis, ICadBlocco).AggiungiPoligono(qpol, String.Empty, Color.Black, isttr, istre)

        End If

    End Sub

    ''' <summary>
    ''' Disegna un carico distribuito secondo un trapezio
    ''' </summary>
    ''' <param name="p0c">punto iniziale dell'area del carico</param>
    ''' <param name="p1c">punto finale dell'area del carico</param>
    ''' <param name="q0">ampiezza del carico nel punto iniziale</param>
    ''' <param name="q1">ampiezza del carico nel punto finale</param>
    ''' <param name="dis">disegno nel quale inserire gli elementi</param>
    ''' <param name="alt_tes">altezza del testo</param>
    ''' <param name="spe_tra">spessore del tratto</param>
    ''' <param name="lun_ast">lunghezza di riferimento della freccia del carico</param>
    Public Sub DisegnaCaricoTrapezio(ByVal p0c As G2dPunto, _
                                     ByVal p1c As G2dPunto, _
                                     ByVal q0 As Double, _
                                     ByVal q1 As Double, _
                                     ByVal dis As ICadDisegno, _
                                     ByVal alt_tes As Double, _
                                     ByVal spe_tra As Double, _
                                     ByVal lun_ast As Double, ByVal um As UMis.UnitaCaricoLineare)

        ' Same style creation as the uniform load: stroke, gradient hatch and vector style from
        ' the sizes. lun_ast is forwarded as alc, the drawn height of the larger end.
        Dim strt As CadStileTratto = CreaStileTrattoForza(dis, _
                                                          spe_tra)

        Dim stre As CadStileRetino = CreaStileRetinoForza(dis)

        Dim stve As CadStileVettore = CreaStileVettoreForza(dis, _
                                                            alt_tes, _
                                                            spe_tra, _
                                                            lun_ast)

        DisegnaCaricoTrapezio(p0c, p1c, q0, q1, lun_ast, dis, strt.Indice, stre.Indice, stve.Indice, um)

    End Sub

    ''' <summary>
    ''' Disegna un carico distribuito secondo un trapezio
    ''' </summary>
    ''' <param name="p0c">punto iniziale dell'area del carico</param>
    ''' <param name="p1c">punto finale dell'area del carico</param>
    ''' <param name="q0">ampiezza del carico nel punto iniziale</param>
    ''' <param name="q1">ampiezza del carico nel punto finale</param>
    ''' <param name="dis">disegno nel quale inserire gli elementi</param>
    ''' <param name="isttr">indice stile tratto</param>
    ''' <param name="istre">indice stile retino</param>
    ''' <param name="istve">indice stile vettore</param>
    ''' <param name="alc">altezza del carico rappresentato</param>
    Public Sub DisegnaCaricoTrapezio(ByVal p0c As G2dPunto, _
                                     ByVal p1c As G2dPunto, _
                                     ByVal q0 As Double, _
                                     ByVal q1 As Double, _
                                     ByVal alc As Double, _
                                     ByVal dis As ICadDisegno, _
                                     ByVal isttr As Integer, _
                                     ByVal istre As Integer, _
                                     ByVal istve As Integer, ByVal um As UMis.UnitaCaricoLineare)

        ' Each end height is its magnitude scaled so that the larger end equals alc and the other
        ' is proportional. For example, q0 = −3, q1 = 6 and alc = 2 give q0c = 1 and q1c = 2. When
        ' both ends are zero the ratio is 0/0, but q0c and q1c are then never read, because every
        ' branch below needs a nonzero q0 or q1.
        Dim q0c As Double = Abs(q0) * alc / Max(Abs(q0), Abs(q1))
        Dim q1c As Double = Abs(q1) * alc / Max(Abs(q0), Abs(q1))

        ' Each end gets its own label from its magnitude; the sign is shown by the direction of
        ' the arrow at that end.
        Dim t0 As String = UMis.TestoNumeroDaIndice(Abs(q0), _
                                                    UMis.Dimensione.CaricoLineare, _
                                                    UMis.TipoDimensione.Diretta, _
                                                    1, _
                                                    um, _
                                                    m_opz_tes)

        Dim t1 As String = UMis.TestoNumeroDaIndice(Abs(q1), _
                                                    UMis.Dimensione.CaricoLineare, _
                                                    UMis.TipoDimensione.Diretta, _
                                                    1, _
                                                    um, _
                                                    m_opz_tes)

        ' An end with zero load gets neither arrow nor label. A positive end gets a (0, q0c) arrow
        ' with the flag True and a negative end a (0, −q0c) arrow with the flag False, as in the
        ' uniform load. The start label sits below-centre.
        If (q0 > 0) Then

            Dim vf As New G2dVettore(0, q0c)
            CType(dis, ICadBlocco).AggiungiVettore(p0c, vf, True, t0, G2d.Allineamento.SottoCentro, String.Empty, Color.Black, istve)

        ElseIf (q0 < 0) Then

            Dim vf As New G2dVettore(0, -q0c)
            CType(dis, ICadBlocco).AggiungiVettore(p0c, vf, False, t0, G2d.Allineamento.SottoCentro, String.Empty, Color.Black, istve)

        End If

        ' The end arrow follows the same sign rule as the start, with its label above-centre.
        If (q1 > 0) Then

            Dim vf As New G2dVettore(0, q1c)
            CType(dis, ICadBlocco).AggiungiVettore(p1c, vf, True, t1, G2d.Allineamento.SopraCentro, String.Empty, Color.Black, istve)

        ElseIf (q1 < 0) Then

            Dim vf As New G2dVettore(0, -q1c)
            CType(dis, ICadBlocco).AggiungiVettore(p1c, vf, False, t1, G2d.Allineamento.SopraCentro, String.Empty, Color.Black, istve)

        End If

        ' The band is drawn when at least one end is nonzero. Its edge at each end follows that
        ' end's sign, so a load that changes sign gets a slanted band joining an axis-side edge to
        ' a top-side edge.
        If (q0 <> 0 Or q1 <> 0) Then

            Dim qpol As New G2dPoligono(4)
            ' These defaults are always overwritten, since q0 >= 0 and q0 < 0 (and likewise for
            ' q1) together cover every numeric value except NaN.
            Dim q0i As New G2dPunto
            Dim q0f As New G2dPunto
            Dim q1i As New G2dPunto
            Dim q1f As New G2dPunto

            ' At a non-negative end the band runs from the axis point up by 5% of that end's
            ' scaled height; at a negative end it runs from 95% to 100% of it. With p0c = (0, 0),
            ' p1c = (10, 0), q0c = 1 for q0 < 0 and q1c = 2 for q1 > 0, this gives q0i = (0,
            ' 0.95), q0f = (0, 1), q1i = (10, 0) and q1f = (10, 0.1). A zero end has a scaled
            ' height of 0, so both its points coincide with the axis point.
            If (q0 >= 0) Then
                q0i = p0c
                q0f = q0i.Traslato(0, 0.05 * q0c)

            ElseIf (q0 < 0) Then
                q0i = p0c.Traslato(0, 0.95 * q0c)
                q0f = q0i.Traslato(0, 0.05 * q0c)

            End If

            If (q1 >= 0) Then
                q1i = p1c
                q1f = q1i.Traslato(0, 0.05 * q1c)

            ElseIf (q1 < 0) Then
                q1i = p1c.Traslato(0, 0.95 * q1c)
                q1f = q1i.Traslato(0, 0.05 * q1c)

            End If

            ' The order q1i, q0i, q0f, q1f walks one long edge from end to start and returns along
            ' the other, giving a closed quadrilateral without crossing edges.
            qpol(0) = q1i
            qpol(1) = q0i
            qpol(2) = q0f
            qpol(3) = q1f

            CType(dis, ICadBlocco).AggiungiPoligono(qpol, String.Empty, Color.Black, isttr, istre)

        End If

    End Sub

    ''' <summary>
    ''' Disegna una coppia
    ''' </summary>
    ''' <param name="pc">punto di applicazione della coppia</param>
    ''' <param name="vc">valore della coppia</param>
    ''' <param name="lac">lunghezza di riferimento per la rappresentazione della coppia</param>
    ''' <param name="dis">disegno nel quale inserire gli elementi</param>
    ''' <param name="spe_tra">spessore del tratto</param>
    Public Sub DisegnaCoppia(ByVal pc As G2dPunto, _
                             ByVal vc As Double, _
                             ByVal lac As Double, _
                             ByVal dis As ICadDisegno, _
                             ByVal spe_tra As Double, ByVal um As UMis.UnitaCoppia)

        ' The label text style is sized at 20% of lac, the reference length of the couple symbol,
        ' so the text box and the arc scale together.
        Dim strt As CadStileTratto = CreaStileTrattoForza(dis, _
                                                          spe_tra)

        Dim stre As CadStileRetino = CreaStileRetinoForza(dis)

        Dim stte As CadStileTesto = CreaStileTestoForza(dis, _
                                                        0.2 * lac, _
                                                        spe_tra)

        DisegnaCoppia(pc, vc, lac, dis, strt.Indice, stre.Indice, stte.Indice, um)

    End Sub

    ''' <summary>
    ''' Disegna una coppia
    ''' </summary>
    ''' <param name="pc">punto di applicazione della coppia</param>
    ''' <param name="vc">valore della coppia</param>
    ''' <param name="lac">lunghezza di riferimento per la rappresentazione della coppia</param>
    ''' <param name="dis">disegno nel quale inserire gli elementi</param>
    ''' <param name="isttr">indice stile tratto</param>
    ''' <param name="istre">indice stile retino</param>
    ''' <param name="istte">indice stile testo</param>
    Public Sub DisegnaCoppia(ByVal pc As G2dPunto, _
                             ByVal vc As Double, _
                             ByVal lac As Double, _
                             ByVal dis As ICadDisegno, _
                             ByVal isttr As Integer, _
                             ByVal istre As Integer, _
                             ByVal istte As Integer, ByVal um As UMis.UnitaCoppia)

        ' The magnitude is labelled; the sign of vc only selects the sense of the arc and the
        ' arrowhead below.
        Dim t As String = UMis.TestoNumeroDaIndice(Abs(vc), _
                                                   UMis.Dimensione.Coppia, _
                                                   UMis.TipoDimensione.Diretta, _
                                                   1, _
                                                   um, _
                                                   m_opz_tes)


        Dim sp, lat, ltex As Double

        ' vb and v1 both have length lac/2 and become radii of the arc's circle around pc once
        ' rotated. p3 starts at pc and is moved to the arrowhead tip by +=.
        Dim vb As New G2dVettore(0.5 * lac, 0)
        Dim v1 As New G2dVettore(0.5 * lac, 0)

        Dim p1 As G2dPunto
        Dim p2 As G2dPunto
        Dim p3 As G2dPunto = pc
        Dim p4 As G2dPunto

        Dim p0 As G2dPunto
        Dim p1t As G2dPunto
        Dim p2t As G2dPunto

        Dim pol As G2dPoligono

        Dim vfr As New G2dVettore(1, 0)

        Dim ang As Double = 0

        ' For vc > 0, vb is turned by −3π/4 and v1 by +3π/4, so p1 and p4 sit symmetric about the
        ' horizontal through pc. p2 is at pc + (lac/2, 0) on the opposite side, and the tip is p4.
        ' For vc <= 0, zero included, the rotations π/4 and 7π/4 mirror this layout, p2 moves to
        ' pc − (lac/2, 0) and the tip is p1. All three points lie on the circle of radius lac/2
        ' around pc.
        If (vc > 0) Then
            vb.Ruota(-3 * Math.PI / 4)
            v1.Ruota(3 * Math.PI / 4)

            p1 = pc + vb
            p2 = pc.Traslato(0.5 * lac, 0)
            p3 += v1
            p4 = pc + v1

            ' vfr is the base direction of the arrowhead: v1 here, vb in the other branch, turned
            ' by Ruotato90a or Ruotato270a. ang adds a tilt of π/48 (3.75°) with opposite sign in
            ' the two branches.
            vfr = v1.Ruotato90a

            ang = -Math.PI / 48
        Else
            vb.Ruota(Math.PI / 4)
            v1.Ruota(7 * Math.PI / 4)

            p1 = pc + vb
            p2 = pc.Traslato(-0.5 * lac, 0)
            p3 += vb
            p4 = pc + v1

            vfr = vb.Ruotato270a

            ang = Math.PI / 48
        End If

        ' Only the stroke style index goes to the arc; the hatch style istre is used just for the
        ' arrowhead triangle.
        CType(dis, ICadBlocco).AggiungiArco(p1, p2, p4, String.Empty, Color.Black, isttr)

        ' The arrowhead is a triangle with apex p3. vfr is resized to lat, 10% of lac, and two
        ' copies of it turned by +π/12 and −π/12 (plus ang) are subtracted from the tip. This
        ' gives two sides of length lat about 30° apart; with lac = 10 each side is 1 long.
        lat = 0.1 * lac
        vfr.Modulo = lat

        p0 = p3

        v1 = vfr.Ruotato(Math.PI / 12 + ang)
        p1t = p3 - v1

        v1 = vfr.Ruotato(-Math.PI / 12 + ang)
        p2t = p3 - v1

        pol = New G2dPoligono(3)
        pol(0) = p0
        pol(1) = p1t
        pol(2) = p2t

        CType(dis, ICadBlocco).AggiungiPoligono(pol, String.Empty, Color.Black, isttr, istre)

        ' The label box is sp = 45% of lac high and ltex wide, where ltex is the smaller of 80% of
        ' lac and half of sp per character of t. With lac = 10 and an 8-character label, sp = 4.5
        ' and ltex = min(8, 18) = 8. The corner is offset by half the box size so the box is
        ' centred on pc; it uses Restringi fitting and equal margins of 1% of lac.
        sp = lac * 0.45
        ltex = lac * 0.8
        ltex = Min(ltex, sp * 0.5 * t.Length)

        CType(dis, ICadBlocco).AggiungiCasellaTesto(pc.Traslato(-0.5 * ltex, -0.5 * sp), ltex, sp, t, 0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Restringi, G2d.MarginiRett.Uguali(0.01 * lac), String.Empty, Color.Black, istte)

    End Sub

#Region " Grafici "

    ''' <summary>
    ''' Disegna un grafico cartesiano con gli stili predefiniti
    ''' </summary>
    ''' <param name="dg">dati del grafico</param>
    ''' <param name="ds">serie da rappresentare</param>
    ''' <param name="dp">pallini da rappresentare</param>
    ''' <param name="dis">disegno nel quale inserire gli elementi</param>
    Public Sub DisegnaGrafico(ByVal dg As DatiGrafico, _
                              ByVal ds() As DatiSerie, _
                              ByVal dp() As DatiPallino, _
                              ByVal dis As ICadDisegno)

        ' Returns without drawing when either axis vector has zero length. lmed, the mean of the
        ' two axis lengths, sets the stroke thicknesses below, while text heights follow the AsseY
        ' length only.
        Dim lax As Double = dg.AsseX.Modulo
        Dim lay As Double = dg.AsseY.Modulo
        Dim lmed As Double = 0.5 * (lax + lay)

        If lmed <= 0 Then Return
        If lax <= 0 Then Return
        If lay <= 0 Then Return

        ' tratto delle serie
        Dim sttr_gr As CadStileTratto = Nothing
        ' Every style is looked up by a fixed name and created only if missing, so repeated graphs
        ' in one drawing share the same styles. Their properties are reassigned on every call from
        ' the current axes. With AsseX of length 100 and AsseY of length 60, lmed = 80 and the
        ' series stroke is 0.005 × 80 = 0.4 in real dimensions.
        If dis.Stili.ContieneStileTratto("DisegnaGrafico_StTrGrafici") Then
            sttr_gr = dis.Stili("DisegnaGrafico_StTrGrafici")
        Else
            sttr_gr = dis.Stili.AggiungiStileTratto("DisegnaGrafico_StTrGrafici", 1.0F, False)
        End If
        sttr_gr.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        sttr_gr.Tratto.Spessore = CSng(0.005 * lmed)
        sttr_gr.UsaRiempimento = False

        ' testo dei valori
        Dim stte_gr As CadStileTesto = Nothing
        If dis.Stili.ContieneStileTesto("DisegnaGrafico_StTeGrafici") Then
            stte_gr = dis.Stili.StileTesto("DisegnaGrafico_StTeGrafici")
        Else
            stte_gr = dis.Stili.AggiungiStileTesto("DisegnaGrafico_StTeGrafici", 1.0F, "Arial", False)
        End If
        stte_gr.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        ' Value text height is 8% of the AsseY length, so 4.8 for a 60-long AsseY. Text fill,
        ' border and background are all turned off.
        stte_gr.Testo.Altezza = CSng(0.08 * lay)
        stte_gr.UsaRiempimentoTesto = False
        stte_gr.UsaBordo = False
        stte_gr.UsaSfondo = False

        ' tratto dei pallini
        Dim sttr_pa As CadStileTratto = Nothing
        If dis.Stili.ContieneStileTratto("DisegnaGrafico_StTrPallini") Then
            sttr_pa = dis.Stili("DisegnaGrafico_StTrPallini")
        Else
            sttr_pa = dis.Stili.AggiungiStileTratto("DisegnaGrafico_StTrPallini", 1.0F, False)
        End If
        sttr_pa.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        ' Dot strokes are much thinner than series strokes: 0.025% of lmed against 0.5%.
        sttr_pa.Tratto.Spessore = CSng(0.00025 * lmed)
        sttr_pa.UsaRiempimento = False

        ' testo dei pallini
        Dim stte_pa As CadStileTesto = Nothing
        If dis.Stili.ContieneStileTesto("DisegnaGrafico_StTePallini") Then
            stte_pa = dis.Stili.StileTesto("DisegnaGrafico_StTePallini")
        Else
            stte_pa = dis.Stili.AggiungiStileTesto("DisegnaGrafico_StTePallini", 1.0F, "Arial", False)
        End If
        stte_pa.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        stte_pa.Testo.Altezza = CSng(0.08 * lay)
        stte_pa.UsaRiempimentoTesto = False
        stte_pa.UsaBordo = False
        stte_pa.UsaSfondo = False

        ' testo del titolo del grafico
        Dim stte_ti1 As CadStileTesto = Nothing
        If dis.Stili.ContieneStileTesto("DisegnaGrafico_StTeTitolo1") Then
            stte_ti1 = dis.Stili.StileTesto("DisegnaGrafico_StTeTitolo1")
        Else
            stte_ti1 = dis.Stili.AggiungiStileTesto("DisegnaGrafico_StTeTitolo1", 1.0F, "Arial", False)
        End If
        stte_ti1.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        ' Title text is 12.5% of the AsseY length and the two axis texts are 10%, so with a
        ' 60-long AsseY they are 7.5 and 6.
        stte_ti1.Testo.Altezza = CSng(0.125 * lay)
        stte_ti1.UsaRiempimentoTesto = False
        stte_ti1.UsaBordo = False
        stte_ti1.UsaSfondo = False

        ' testo dell'asse delle ascisse
        Dim stte_ti2 As CadStileTesto = Nothing
        If dis.Stili.ContieneStileTesto("DisegnaGrafico_StTeTitolo2") Then
            stte_ti2 = dis.Stili.StileTesto("DisegnaGrafico_StTeTitolo2")
        Else
            stte_ti2 = dis.Stili.AggiungiStileTesto("DisegnaGrafico_StTeTitolo2", 1.0F, "Arial", False)
        End If
        stte_ti2.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        stte_ti2.Testo.Altezza = CSng(0.1 * lay)
        stte_ti2.UsaRiempimentoTesto = False
        stte_ti2.UsaBordo = False
        stte_ti2.UsaSfondo = False

        ' testo dell'asse delle ordinate
        Dim stte_ti3 As CadStileTesto = Nothing
        If dis.Stili.ContieneStileTesto("DisegnaGrafico_StTeTitolo3") Then
            stte_ti3 = dis.Stili.StileTesto("DisegnaGrafico_StTeTitolo3")
        Else
            stte_ti3 = dis.Stili.AggiungiStileTesto("DisegnaGrafico_StTeTitolo3", 1.0F, "Arial", False)
        End If
        stte_ti3.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        stte_ti3.Testo.Altezza = CSng(0.1 * lay)
        stte_ti3.UsaRiempimentoTesto = False
        stte_ti3.UsaBordo = False
        stte_ti3.UsaSfondo = False

        ' tratto delle linee dei valori medi
        Dim sttr_l0 As CadStileTratto = Nothing
        If dis.Stili.ContieneStileTratto("DisegnaGrafico_StTrLinea0") Then
            sttr_l0 = dis.Stili("DisegnaGrafico_StTrLinea0")
        Else
            sttr_l0 = dis.Stili.AggiungiStileTratto("DisegnaGrafico_StTrLinea0", 1.0F, False)
        End If
        sttr_l0.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        ' Mean-value lines share the series thickness (0.5% of lmed), grid lines get half of it
        ' and the frame outline twice it. The frame is filled with WhiteSmoke.
        sttr_l0.Tratto.Spessore = CSng(0.005 * lmed)
        sttr_l0.UsaRiempimento = False

        ' tratto delle linee intermedie
        Dim sttr_li As CadStileTratto = Nothing
        If dis.Stili.ContieneStileTratto("DisegnaGrafico_StTrLineeIntermedie") Then
            sttr_li = dis.Stili("DisegnaGrafico_StTrLineeIntermedie")
        Else
            sttr_li = dis.Stili.AggiungiStileTratto("DisegnaGrafico_StTrLineeIntermedie", 1.0F, False)
        End If
        sttr_li.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        sttr_li.Tratto.Spessore = CSng(0.0025 * lmed)
        sttr_li.UsaRiempimento = False

        ' tratto dello sfondo
        Dim sttr_sf As CadStileTratto = Nothing
        If dis.Stili.ContieneStileTratto("DisegnaGrafico_StTrSfondo") Then
            sttr_sf = dis.Stili("DisegnaGrafico_StTrSfondo")
        Else
            sttr_sf = dis.Stili.AggiungiStileTratto("DisegnaGrafico_StTrSfondo", 1.0F, False)
        End If
        sttr_sf.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        sttr_sf.Tratto.Spessore = CSng(0.01 * lmed)
        sttr_sf.UsaRiempimento = False

        ' retino dello sfondo
        Dim stre_sf As CadStileRetino = Nothing
        If dis.Stili.ContieneStileRetino("DisegnaGrafico_StReSfondo") Then
            stre_sf = dis.Stili.StileRetino("DisegnaGrafico_StReSfondo")
        Else
            stre_sf = dis.Stili.AggiungiStileRetino("DisegnaGrafico_StReSfondo", False)
        End If
        stre_sf.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        stre_sf.UsaRiempimento = True
        stre_sf.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        stre_sf.Riempimento.Colore = Color.WhiteSmoke

        ' The index overload receives the style indices in this fixed order. Swapping two of them
        ' changes which element uses which style without raising any error.
        DisegnaGrafico(dg, ds, dp, dis, sttr_gr.Indice, stte_gr.Indice, sttr_pa.Indice, stte_pa.Indice, _
                       stte_ti1.Indice, stte_ti2.Indice, stte_ti3.Indice, sttr_l0.Indice, sttr_li.Indice, _
                       sttr_sf.Indice, stre_sf.Indice)

    End Sub

    ''' <summary>
    ''' Disegna un grafico cartesiano
    ''' </summary>
    ''' <param name="dg">dati del grafico</param>
    ''' <param name="ds">serie da rappresentare</param>
    ''' <param name="dp">pallini da rappresentare</param>
    ''' <param name="dis">disegno nel quale inserire gli elementi</param>
    ''' <param name="isttr_gr">indice stile tratto delle serie</param>
    ''' <param name="istte_gr">indice stile testo dei valori</param>
    ''' <param name="isttr_pa">indice stile tratto dei pallini</param>
    ''' <param name="istte_pa">indice stile testo dei pallini</param>
    ''' <param name="istte_ti1">indice stile testo del titolo</param>
    ''' <param name="istte_ti2">indice stile testo dell'asse delle ascisse</param>
    ''' <param name="istte_ti3">indice stile testo dell'asse delle ordinate</param>
    ''' <param name="isttr_l0">indice stile tratto delle linee dei valori medi</param>
    ''' <param name="isttr_li">indice stile tratto delle linee intermedie</param>
    ''' <param name="isttr_sf">indice stile tratto dello sfondo</param>
    ''' <param name="istre_sf">indice stile retino dello sfondo</param>
    Public Sub DisegnaGrafico(ByVal dg As DatiGrafico, _
                              ByVal ds() As DatiSerie, _
                              ByVal dp() As DatiPallino, _
                              ByVal dis As ICadDisegno, _
                              ByVal isttr_gr As Integer, _
                              ByVal istte_gr As Integer, _
                              ByVal isttr_pa As Integer, _
                              ByVal istte_pa As Integer, _
                              ByVal istte_ti1 As Integer, _
                              ByVal istte_ti2 As Integer, _
                              ByVal istte_ti3 As Integer, _
                              ByVal isttr_l0 As Integer, _
                              ByVal isttr_li As Integer, _
                              ByVal isttr_sf As Integer, _
                              ByVal istre_sf As Integer)

        ' InfoGrafico holds the data ranges, the reference values, the scale factors and the inner
        ' frame og, axg, ayg. A pair (x, y) maps to og + axg·scx·(x − gxmin) + ayg·scy·(y −
        ' gymin); with gxmin = 0, gxmax = 10 and axg = (100, 0), x = 2.5 lands 25 units along axg.
        ' The layers that map series or dots all require scx > 0 and scy > 0, that is, a nonzero
        ' range on both axes.
        Dim ig As New InfoGrafico(dg, ds, dp)

        Dim nix, niy As Integer

        ' sfondo del grafico
        Dim psf As New G2dPoligono(4)
        psf(0) = dg.Origine
        psf(1) = dg.Origine + dg.AsseX
        psf(2) = dg.Origine + dg.AsseX + dg.AsseY
        psf(3) = dg.Origine + dg.AsseY

        CType(dis, ICadBlocco).AggiungiPoligono(psf, String.Empty, Color.Black, isttr_sf, istre_sf)

        ' aree sottese dai pallini
        If ig.scx > 0 AndAlso ig.scy > 0 Then

            ' A dot with positive LarghezzaAreaSottesaY gets a band of that width centred on its X
            ' and clipped to [gxmin, gxmax]. The band runs from the dot's Y level to a line
            ' parallel to AsseX. That line is the mean-Y line when gymed is strictly inside the
            ' range, the top frame edge when gymed >= gymax, and the bottom edge otherwise. The
            ' colour is the dot colour passed through Col.AssegnaAlpha with 80, and no hatch style
            ' (0) is used.
            For ip As Integer = 0 To dp.Length - 1

                If dp(ip).LarghezzaAreaSottesaY > 0 Then

                    ' Example: X = 1, width 4 and gxmin = 0 give xi = max(−1, 0) = 0 and xf = 3,
                    ' so the band is cut at the left side of the data frame.
                    Dim xi As Double = Max(dp(ip).X - 0.5 * dp(ip).LarghezzaAreaSottesaY, ig.gxmin)
                    Dim pxi As G2dPunto = ig.og + ig.axg * (ig.scx * (xi - ig.gxmin))
                    Dim pai As G2dPunto = pxi + ig.ayg * (ig.scy * (dp(ip).Y - ig.gymin))

                    Dim xf As Double = Min(dp(ip).X + 0.5 * dp(ip).LarghezzaAreaSottesaY, ig.gxmax)
                    Dim pxf As G2dPunto = ig.og + ig.axg * (ig.scx * (xf - ig.gxmin))
                    Dim paf As G2dPunto = pxf + ig.ayg * (ig.scy * (dp(ip).Y - ig.gymin))

                    Dim pbf As G2dPunto
                    Dim pbi As G2dPunto

                    If ig.gymed > ig.gymin AndAlso ig.gymed < ig.gymax Then
                        Dim pym As G2dPunto = ig.og + ig.ayg * (ig.scy * (ig.gymed - ig.gymin))
                        ' The lower corners pbf and pbi come from ProiettaPuntoSuRetta, which
                        ' takes paf and pai onto the line through pym with direction AsseX.
                        G2d.ProiettaPuntoSuRetta(pym, dg.AsseX, paf, pbf)
                        G2d.ProiettaPuntoSuRetta(pym, dg.AsseX, pai, pbi)

                    ElseIf ig.gymed > ig.gymin Then
                        G2d.ProiettaPuntoSuRetta(dg.Origine + dg.AsseY, dg.AsseX, paf, pbf)
                        G2d.ProiettaPuntoSuRetta(dg.Origine + dg.AsseY, dg.AsseX, pai, pbi)

                    Else
                        G2d.ProiettaPuntoSuRetta(dg.Origine, dg.AsseX, paf, pbf)
                        G2d.ProiettaPuntoSuRetta(dg.Origine, dg.AsseX, pai, pbi)

                    End If

                    ' The vertex order is top-start, top-end, bottom-end, bottom-start, which
                    ' keeps the quadrilateral free of crossing edges.
                    Dim par As New G2dPoligono(4)
                    par(0) = pai
                    par(1) = paf
                    par(2) = pbf
                    par(3) = pbi

                    CType(dis, ICadBlocco).AggiungiPoligono(par, String.Empty, Col.AssegnaAlpha(dp(ip).Colore, 80), isttr_pa, 0)

                End If

            Next ip

        End If

        ' serie
        If ig.scx > 0 AndAlso ig.scy > 0 Then

            For isr As Integer = 0 To ds.Length - 1

                ' Only the first np pairs are drawn when Ascisse and Ordinate differ in length,
                ' and a series with no pairs is skipped. Both arrays must be non-null because
                ' their Length is read.
                Dim np As Integer = Min(ds(isr).Ascisse.Length, ds(isr).Ordinate.Length)

                If np > 0 Then

                    ' When the two colours are equal, compared by ARGB value, the series is one
                    ' polyline with np preallocated vertices. Otherwise it is split into pieces
                    ' above and below gymed, each drawn in its own colour.
                    If ds(isr).ColoreNegativo.ToArgb = ds(isr).ColorePositivo.ToArgb Then

                        Dim pl As New G2dPolilinea(np)

                        For k As Integer = 0 To np - 1
                            Dim pxk As G2dPunto = ig.og + ig.axg * (ig.scx * (ds(isr).Ascisse(k) - ig.gxmin))
                            Dim pk As G2dPunto = pxk + ig.ayg * (ig.scy * (ds(isr).Ordinate(k) - ig.gymin))
                            pl(k) = pk
                        Next k

                        CType(dis, ICadBlocco).AggiungiPolilinea(pl, ds(isr).Nome, ds(isr).ColorePositivo, isttr_gr)

                    Else

                        Dim pl As New G2dPolilinea
                        ' sgp is the side of gymed of the current piece: 1 above, −1 below, and 0
                        ' until the first point off the mean. sgk is the side of point k.
                        Dim sgp As Integer = 0

                        For k As Integer = 0 To np - 1

                            Dim pxk As G2dPunto = ig.og + ig.axg * (ig.scx * (ds(isr).Ascisse(k) - ig.gxmin))
                            Dim pk As G2dPunto = pxk + ig.ayg * (ig.scy * (ds(isr).Ordinate(k) - ig.gymin))

                            Dim sgk As Integer = 0

                            If ds(isr).Ordinate(k) > ig.gymed Then
                                sgk = 1
                            ElseIf ds(isr).Ordinate(k) < ig.gymed Then
                                sgk = -1
                            End If

                            ' The first off-mean point fixes the piece's side. A point exactly on
                            ' the mean is appended without changing sgp, so touching the mean does
                            ' not split the line. Only a move to the opposite side closes the
                            ' current piece.
                            If sgk <> sgp Then

                                If sgp = 0 Then
                                    sgp = sgk
                                    pl.Aggiungi(pk)

                                ElseIf sgk = 0 Then
                                    pl.Aggiungi(pk)

                                Else
                                    ' punto di attraversamento del valore medio
                                    Dim pint As G2dPunto = pk

                                    ' The crossing is found by linear interpolation between points
                                    ' k−1 and k. With ordinates 2 then −2 and gymed = 0, the
                                    ' factor is (0 − 2)/(−2 − 2) = 0.5, so the crossing lies
                                    ' halfway. If point k−1 lay on the mean the factor is 0, and
                                    ' the crossing is that point itself.
                                    If k > 0 AndAlso Abs(ds(isr).Ordinate(k) - ds(isr).Ordinate(k - 1)) > 0 Then
                                        Dim pxq As G2dPunto = ig.og + ig.axg * (ig.scx * (ds(isr).Ascisse(k - 1) - ig.gxmin))
                                        Dim pq As G2dPunto = pxq + ig.ayg * (ig.scy * (ds(isr).Ordinate(k - 1) - ig.gymin))
                                        pint = pq + (pk - pq) * (ig.gymed - ds(isr).Ordinate(k - 1)) / (ds(isr).Ordinate(k) - ds(isr).Ordinate(k - 1))
                                    End If

                                    pl.Aggiungi(pint)

                                    ' The closed piece gets the colour of the side it was on:
                                    ' ColoreNegativo below the mean and ColorePositivo above it.
                                    If sgp < 0 Then
                                        CType(dis, ICadBlocco).AggiungiPolilinea(pl, ds(isr).Nome, ds(isr).ColoreNegativo, isttr_gr)
                                    Else
                                        CType(dis, ICadBlocco).AggiungiPolilinea(pl, ds(isr).Nome, ds(isr).ColorePositivo, isttr_gr)
                                    End If

                                    ' The next piece starts at the crossing so the two colours
                                    ' meet without a gap. pk is added only if it differs from the
                                    ' crossing, to avoid a repeated vertex.
                                    pl = New G2dPolilinea
                                    pl.Aggiungi(pint)

                                    If pint <> pk Then
                                        pl.Aggiungi(pk)
                                    End If

                                    sgp = sgk

                                End If

                            Else
                                pl.Aggiungi(pk)

                            End If

                        Next k

                        ' The last open piece is drawn in the colour of its side. A series lying
                        ' entirely on the mean keeps sgp = 0 and is drawn in ColorePositivo.
                        If pl.NumVertici > 0 Then
                            If sgp < 0 Then
                                CType(dis, ICadBlocco).AggiungiPolilinea(pl, ds(isr).Nome, ds(isr).ColoreNegativo, isttr_gr)
                            Else
                                CType(dis, ICadBlocco).AggiungiPolilinea(pl, ds(isr).Nome, ds(isr).ColorePositivo, isttr_gr)
                            End If
                        End If

                    End If

                End If

            Next isr

        End If

        ' pallini
        If ig.scx > 0 AndAlso ig.scy > 0 Then

            For ip As Integer = 0 To dp.Length - 1
                Dim pxp As G2dPunto = ig.og + ig.axg * (ig.scx * (dp(ip).X - ig.gxmin))
                Dim ppa As G2dPunto = pxp + ig.ayg * (ig.scy * (dp(ip).Y - ig.gymin))
                ' Each dot is a circle of size ig.dsgn at its mapped point, with dp.Testo and
                ' dp.Colore as its string and colour arguments. Its visible label is added later
                ' in a separate layer.
                CType(dis, ICadBlocco).AggiungiCerchio(ppa, ig.dsgn, dp(ip).Testo, dp(ip).Colore, 1, 0)
            Next ip

        End If

        ' linea del valore medio delle ascisse
        If ig.scx > 0 AndAlso ig.scy > 0 AndAlso ig.gxmed > ig.gxmin AndAlso ig.gxmed < ig.gxmax Then

            Dim po0 As G2dPunto = ig.og
            Dim pl0i As G2dPunto = po0 + ig.axg * (ig.scx * (ig.gxmed - ig.gxmin))
            G2d.ProiettaPuntoSuRetta(dg.Origine, dg.AsseX, pl0i, pl0i)

            Dim po1 As G2dPunto = ig.og + ig.ayg
            Dim pl0f As G2dPunto = po1 + ig.axg * (ig.scx * (ig.gxmed - ig.gxmin))
            G2d.ProiettaPuntoSuRetta(dg.Origine + dg.AsseY, dg.AsseX, pl0f, pl0f)

            CType(dis, ICadBlocco).AggiungiSegmento(pl0i, pl0f, String.Empty, Color.Black, isttr_l0)

            ' The label angle comes from G2d.Angolo with the unit x direction and AsseY, measured
            ' at Origine. The value, rounded to NumeroDecimaliX, is written below the bottom end
            ' and above the top end.
            Dim angl As Double = G2d.Angolo(dg.Origine + G2dVettore.VersoreIx, dg.Origine + dg.AsseY, dg.Origine)
            Dim tl0 As String = String.Format("{0}", Round(ig.gxmed, dg.NumeroDecimaliX))

            CType(dis, ICadBlocco).AggiungiTesto(pl0i, tl0, angl, G2d.Allineamento.SottoCentro, String.Empty, Color.Black, istte_gr)
            CType(dis, ICadBlocco).AggiungiTesto(pl0f, tl0, angl, G2d.Allineamento.SopraCentro, String.Empty, Color.Black, istte_gr)

        End If

        ' linea del valore medio delle ordinate
        If ig.scx > 0 AndAlso ig.scy > 0 AndAlso ig.gymed > ig.gymin AndAlso ig.gymed < ig.gymax Then

            Dim po0 As G2dPunto = ig.og
            Dim pl0i As G2dPunto = po0 + ig.ayg * (ig.scy * (ig.gymed - ig.gymin))
            G2d.ProiettaPuntoSuRetta(dg.Origine, dg.AsseY, pl0i, pl0i)

            Dim po1 As G2dPunto = ig.og + ig.axg
            Dim pl0f As G2dPunto = po1 + ig.ayg * (ig.scy * (ig.gymed - ig.gymin))
            G2d.ProiettaPuntoSuRetta(dg.Origine + dg.AsseX, dg.AsseY, pl0f, pl0f)

            CType(dis, ICadBlocco).AggiungiSegmento(pl0i, pl0f, String.Empty, Color.Black, isttr_l0)

            Dim angl As Double = G2d.Angolo(dg.Origine + G2dVettore.VersoreIx, dg.Origine + dg.AsseX, dg.Origine)
            Dim tl0 As String = String.Format("{0}", Round(ig.gymed, dg.NumeroDecimaliY))

            CType(dis, ICadBlocco).AggiungiTesto(pl0i, tl0, angl, G2d.Allineamento.CentroDestra, String.Empty, Color.Black, istte_gr)
            CType(dis, ICadBlocco).AggiungiTesto(pl0f, tl0, angl, G2d.Allineamento.CentroSinistra, String.Empty, Color.Black, istte_gr)

        End If

        ' linee dei pallini
        If ig.scx > 0 AndAlso ig.scy > 0 Then

            For ip As Integer = 0 To dp.Length - 1

                Dim pxp As G2dPunto = ig.og + ig.axg * (ig.scx * (dp(ip).X - ig.gxmin))
                Dim ppa As G2dPunto = pxp + ig.ayg * (ig.scy * (dp(ip).Y - ig.gymin))

                ' LineaX draws a segment through the dot between its projections onto the left and
                ' right frame edges, so it runs parallel to AsseX across the frame. LineaY does
                ' the same between the bottom and top edges, parallel to AsseY.
                If dp(ip).LineaX Then
                    Dim plxi As G2dPunto
                    Dim plxf As G2dPunto
                    G2d.ProiettaPuntoSuRetta(dg.Origine, dg.AsseY, ppa, plxi)
                    G2d.ProiettaPuntoSuRetta(dg.Origine + dg.AsseX, dg.AsseY, ppa, plxf)
                    CType(dis, ICadBlocco).AggiungiSegmento(plxi, plxf, String.Empty, Color.Black, isttr_pa)
                End If

                If dp(ip).LineaY Then
                    Dim plyi As G2dPunto
                    Dim plyf As G2dPunto
                    G2d.ProiettaPuntoSuRetta(dg.Origine, dg.AsseX, ppa, plyi)
                    G2d.ProiettaPuntoSuRetta(dg.Origine + dg.AsseY, dg.AsseX, ppa, plyf)
                    CType(dis, ICadBlocco).AggiungiSegmento(plyi, plyf, String.Empty, Color.Black, isttr_pa)
                End If

            Next ip

        End If

        ' punti notevoli delle serie
        If dg.PuntiNotevoli AndAlso ig.scx > 0 AndAlso ig.scy > 0 Then

            Dim angn As Double = G2d.Angolo(dg.Origine + G2dVettore.VersoreIx, dg.Origine + dg.AsseX, dg.Origine)

            For isr As Integer = 0 To ds.Length - 1

                Dim np As Integer = Min(ds(isr).Ascisse.Length, ds(isr).Ordinate.Length)

                If np > 0 Then

                    ' punto iniziale
                    Dim pxn As G2dPunto = ig.og + ig.axg * (ig.scx * (ds(isr).Ascisse(0) - ig.gxmin))
                    Dim pn As G2dPunto = pxn + ig.ayg * (ig.scy * (ds(isr).Ordinate(0) - ig.gymin))
                    Dim tn As String = String.Format("{0}", Round(ds(isr).Ordinate(0), ds(isr).NumeroDecimali))

                    Dim aln As G2d.Allineamento = G2d.Allineamento.Centrato

                    ' The start label leans right (SottoDestra or SopraDestra), towards the rest
                    ' of the series; the end label further down leans left for the same reason.
                    If ig.gymaxi(isr) - ds(isr).Ordinate(0) < ds(isr).Ordinate(0) - ig.gymini(isr) Then
                        aln = G2d.Allineamento.SottoDestra
                    Else
                        aln = G2d.Allineamento.SopraDestra
                    End If

                    Dim cln As Color = Color.Black

                    ' Exact equality is enough here because gymini and gymaxi were copied from
                    ' these same ordinates through Min and Max, with no arithmetic.
                    If ds(isr).Ordinate(0) = ig.gymini(isr) Then
                        cln = ds(isr).ColoreNegativo
                    ElseIf ds(isr).Ordinate(0) = ig.gymaxi(isr) Then
                        cln = ds(isr).ColorePositivo
                    End If

                    CType(dis, ICadBlocco).AggiungiTesto(pn, tn, angn, aln, String.Empty, Color.Black, istte_gr)
                    CType(dis, ICadBlocco).AggiungiCerchio(pn, ig.dsgn, String.Empty, cln, 1, 0)

                    ' punto finale
                    pxn = ig.og + ig.axg * (ig.scx * (ds(isr).Ascisse(np - 1) - ig.gxmin))
                    pn = pxn + ig.ayg * (ig.scy * (ds(isr).Ordinate(np - 1) - ig.gymin))
                    tn = String.Format("{0}", Round(ds(isr).Ordinate(np - 1), ds(isr).NumeroDecimali))

                    aln = G2d.Allineamento.Centrato

                    If ig.gymaxi(isr) - ds(isr).Ordinate(np - 1) < ds(isr).Ordinate(np - 1) - ig.gymini(isr) Then
                        aln = G2d.Allineamento.SottoSinistra
                    Else
                        aln = G2d.Allineamento.SopraSinistra
                    End If

                    cln = Color.Black

                    If ds(isr).Ordinate(np - 1) = ig.gymini(isr) Then
                        cln = ds(isr).ColoreNegativo
                    ElseIf ds(isr).Ordinate(np - 1) = ig.gymaxi(isr) Then
                        cln = ds(isr).ColorePositivo
                    End If

                    CType(dis, ICadBlocco).AggiungiTesto(pn, tn, angn, aln, String.Empty, Color.Black, istte_gr)
                    CType(dis, ICadBlocco).AggiungiCerchio(pn, ig.dsgn, String.Empty, cln, 1, 0)

                    ' punti intermedi di minimo e di massimo
                    For k As Integer = 1 To np - 2

                        If (ds(isr).Ordinate(k) = ig.gymini(isr) AndAlso ds(isr).Ordinate(k - 1) <> ig.gymini(isr)) OrElse _
                           (ds(isr).Ordinate(k) = ig.gymaxi(isr) AndAlso ds(isr).Ordinate(k - 1) <> ig.gymaxi(isr)) Then

                            pxn = ig.og + ig.axg * (ig.scx * (ds(isr).Ascisse(k) - ig.gxmin))
                            pn = pxn + ig.ayg * (ig.scy * (ds(isr).Ordinate(k) - ig.gymin))
                            tn = String.Format("{0}", Round(ds(isr).Ordinate(k), ds(isr).NumeroDecimali))

                            aln = G2d.Allineamento.Centrato
                            cln = Color.Black

                            If ig.gymaxi(isr) - ds(isr).Ordinate(k) < ds(isr).Ordinate(k) - ig.gymini(isr) Then

                                If ds(isr).Ascisse(k) - ig.gxmin < 0.2 * (ig.gxmax - ig.gxmin) Then
                                    aln = G2d.Allineamento.SottoDestra
                                ElseIf ds(isr).Ascisse(k) - ig.gxmin > 0.8 * (ig.gxmax - ig.gxmin) Then
                                    aln = G2d.Allineamento.SottoSinistra
                                Else
                                    aln = G2d.Allineamento.SottoCentro
                                End If

                                ' Here the colour follows nearness, not exact equality: a point
                                ' nearer the maximum gets ColorePositivo, otherwise
                                ' ColoreNegativo.
                                cln = ds(isr).ColorePositivo

                            Else

                                If ds(isr).Ascisse(k) - ig.gxmin < 0.2 * (ig.gxmax - ig.gxmin) Then
                                    aln = G2d.Allineamento.SopraDestra
                                ElseIf ds(isr).Ascisse(k) - ig.gxmin > 0.8 * (ig.gxmax - ig.gxmin) Then
                                    aln = G2d.Allineamento.SopraSinistra
                                Else
                                    aln = G2d.Allineamento.SopraCentro
                                End If

                                cln = ds(isr).ColoreNegativo

                            End If

                            CType(dis, ICadBlocco).AggiungiTesto(pn, tn, angn, aln, String.Empty, Color.Black, istte_gr)
                            CType(dis, ICadBlocco).AggiungiCerchio(pn, ig.dsgn, String.Empty, cln, 1, 0)

                        End If

                    Next k

                End If

            Next isr

        End If

        ' testi dei pallini
        If ig.scx > 0 AndAlso ig.scy > 0 Then

            Dim angp As Double = G2d.Angolo(dg.Origine + G2dVettore.VersoreIx, dg.Origine + dg.AsseX, dg.Origine)

            For ip As Integer = 0 To dp.Length - 1

                If Not String.IsNullOrEmpty(dp(ip).Testo) Then

                    Dim pxp As G2dPunto = ig.og + ig.axg * (ig.scx * (dp(ip).X - ig.gxmin))
                    Dim ppa As G2dPunto = pxp + ig.ayg * (ig.scy * (dp(ip).Y - ig.gymin))

                    Dim alp As G2d.Allineamento = G2d.Allineamento.Centrato

                    ' Dot labels follow the same rule as interior notable points but use the
                    ' global gymin and gymax. A dot in the upper half is labelled below, otherwise
                    ' above, and the 20% and 80% marks of the x range choose right, left or
                    ' centre.
                    If ig.gymax - dp(ip).Y < dp(ip).Y - ig.gymin Then

                        If dp(ip).X - ig.gxmin < 0.2 * (ig.gxmax - ig.gxmin) Then
                            alp = G2d.Allineamento.SottoDestra
                        ElseIf dp(ip).X - ig.gxmin > 0.8 * (ig.gxmax - ig.gxmin) Then
                            alp = G2d.Allineamento.SottoSinistra
                        Else
                            alp = G2d.Allineamento.SottoCentro
                        End If

                    ElseIf dp(ip).X - ig.gxmin < 0.2 * (ig.gxmax - ig.gxmin) Then
                        alp = G2d.Allineamento.SopraDestra

                    ElseIf dp(ip).X - ig.gxmin > 0.8 * (ig.gxmax - ig.gxmin) Then
                        alp = G2d.Allineamento.SopraSinistra

                    Else
                        alp = G2d.Allineamento.SopraCentro

                    End If

                    CType(dis, ICadBlocco).AggiungiTesto(ppa, dp(ip).Testo, angp, alp, String.Empty, Color.Black, istte_pa)

                End If

            Next ip

        End If

        ' valori sull'asse delle ascisse
        nix = 0

        ' Axis values are drawn whenever the x range is positive, whatever the y range. gxmin and
        ' gxmax are written at the projections of the inner frame's ends onto the bottom edge,
        ' leaning inwards.
        If ig.gxmax - ig.gxmin > 0 Then

            Dim angx As Double = G2d.Angolo(dg.Origine + G2dVettore.VersoreIx, dg.Origine + dg.AsseX, dg.Origine)

            Dim pxmin As G2dPunto
            G2d.ProiettaPuntoSuRetta(dg.Origine, dg.AsseX, ig.og, pxmin)
            Dim txmin As String = String.Format("{0}", Round(ig.gxmin, dg.NumeroDecimaliX))
            CType(dis, ICadBlocco).AggiungiTesto(pxmin, txmin, angx, G2d.Allineamento.SottoDestra, String.Empty, Color.Black, istte_ti2)

            Dim pxmax As G2dPunto
            G2d.ProiettaPuntoSuRetta(dg.Origine, dg.AsseX, ig.og + ig.axg, pxmax)
            Dim txmax As String = String.Format("{0}", Round(ig.gxmax, dg.NumeroDecimaliX))
            CType(dis, ICadBlocco).AggiungiTesto(pxmax, txmax, angx, G2d.Allineamento.SottoSinistra, String.Empty, Color.Black, istte_ti2)

            If dg.ValoriIntermediX Then

                ' Intermediate values need a spacing. Label length is estimated as half the real
                ' text height per character of the longer extreme label. The space left between
                ' the extreme labels is then divided by 1.25 label lengths, with at most 15
                ' intervals.
                Dim altx As Double = dis.Stili.StileTesto(istte_ti2).Testo.Altezza
                altx = dis.LunghezzaRealeDaStile(altx, dis.Stili.StileTesto(istte_ti2).DimensioniStile)

                Dim lunx As Double = altx * 0.5 * Max(txmin.Length, txmax.Length)

                If lunx > 0 Then

                    Dim dspx As Double = G2d.DistanzaPuntoPunto(pxmin, pxmax) - 2 * lunx

                    ' For example, a distance of 100 between pxmin and pxmax with lunx = 6 gives
                    ' dspx = 88 and nix = floor(88 / 7.5) = 11.
                    nix = Convert.ToInt32(Floor(dspx / (1.25 * lunx)))
                    nix = Min(nix, 15)

                    If nix >= 1 Then

                        ' The step is the range divided by nix, rounded to one significant figure
                        ' by Mat.ArrotondaACifraSignificativa. Values start from the multiple of
                        ' the step at or below gxmin. With gxmin = 0, gxmax = 12 and nix = 4, the
                        ' step is 3, vxf is 12 and the loop writes 3, 6 and 9.
                        Dim pasx As Double = Mat.ArrotondaACifraSignificativa((ig.gxmax - ig.gxmin) / nix, 1)
                        Dim vx As Double = Floor(ig.gxmin / pasx) * pasx
                        Dim vxf As Double = Ceiling(ig.gxmax / pasx) * pasx
                        Dim cntx As Integer = 0

                        While vx < vxf - pasx

                            vx += pasx

                            ' Values within half a step of either extreme are skipped so they do
                            ' not sit on the gxmin and gxmax labels. cntx also stops the loop
                            ' after nix + 2 written values.
                            If vx >= ig.gxmin + 0.5 * pasx Then

                                If vx > ig.gxmax - 0.5 * pasx Then Exit While

                                Dim pvx As G2dPunto = ig.og + ig.axg * (ig.scx * (vx - ig.gxmin))
                                Dim pvxi As G2dPunto
                                Dim pvxf As G2dPunto
                                G2d.ProiettaPuntoSuRetta(dg.Origine, dg.AsseX, pvx, pvxi)
                                G2d.ProiettaPuntoSuRetta(dg.Origine + dg.AsseY, dg.AsseX, pvx, pvxf)

                                Dim tvx As String = String.Format("{0}", Round(vx, dg.NumeroDecimaliX))

                                CType(dis, ICadBlocco).AggiungiTesto(pvxi, tvx, angx, G2d.Allineamento.SottoCentro, String.Empty, Color.Black, istte_ti2)
                                ' Each intermediate value also gets a grey grid segment from the
                                ' bottom edge to the top edge, drawn with the intermediate-line
                                ' style.
                                CType(dis, ICadBlocco).AggiungiSegmento(pvxi, pvxf, String.Empty, Color.Gray, isttr_li)

                                cntx += 1

                                If cntx > nix + 1 Then Exit While

                            End If

                        End While

                    End If

                End If

            End If

        End If

        ' valori sull'asse delle ordinate
        niy = 0

        ' Same scheme on the y axis. The extremes go on the left edge along AsseY, intermediate
        ' values are spaced from text height and label length with at most 15 intervals, and grid
        ' segments run from the left edge to the right edge.
        If ig.gymax - ig.gymin > 0 Then

            Dim angy As Double = G2d.Angolo(dg.Origine + G2dVettore.VersoreIx, dg.Origine + dg.AsseY, dg.Origine)

            Dim pymin As G2dPunto
            G2d.ProiettaPuntoSuRetta(dg.Origine, dg.AsseY, ig.og, pymin)
            Dim tymin As String = String.Format("{0}", Round(ig.gymin, dg.NumeroDecimaliY))
            CType(dis, ICadBlocco).AggiungiTesto(pymin, tymin, angy, G2d.Allineamento.SopraDestra, String.Empty, Color.Black, istte_ti3)

            Dim pymax As G2dPunto
            G2d.ProiettaPuntoSuRetta(dg.Origine, dg.AsseY, ig.og + ig.ayg, pymax)
            Dim tymax As String = String.Format("{0}", Round(ig.gymax, dg.NumeroDecimaliY))
            CType(dis, ICadBlocco).AggiungiTesto(pymax, tymax, angy, G2d.Allineamento.SopraSinistra, String.Empty, Color.Black, istte_ti3)

            If dg.ValoriIntermediY Then

                Dim alty As Double = dis.Stili.StileTesto(istte_ti3).Testo.Altezza
                alty = dis.LunghezzaRealeDaStile(alty, dis.Stili.StileTesto(istte_ti3).DimensioniStile)

                Dim luny As Double = alty * 0.5 * Max(tymin.Length, tymax.Length)

                If luny > 0 Then

                    Dim dspy As Double = G2d.DistanzaPuntoPunto(pymin, pymax) - 2 * luny

                    niy = Convert.ToInt32(Floor(dspy / (1.25 * luny)))
                    niy = Min(niy, 15)

                    If niy >= 1 Then

                        Dim pasy As Double = Mat.ArrotondaACifraSignificativa((ig.gymax - ig.gymin) / niy, 1)
                        Dim vy As Double = Floor(ig.gymin / pasy) * pasy
                        Dim vyf As Double = Ceiling(ig.gymax / pasy) * pasy
                        Dim cnty As Integer = 0

                        While vy < vyf - pasy

                            vy += pasy

                            If vy >= ig.gymin + 0.5 * pasy Then

                                If vy > ig.gymax - 0.5 * pasy Then Exit While

                                Dim pvy As G2dPunto = ig.og + ig.ayg * (ig.scy * (vy - ig.gymin))
                                Dim pvyi As G2dPunto
                                Dim pvyf As G2dPunto
                                G2d.ProiettaPuntoSuRetta(dg.Origine, dg.AsseY, pvy, pvyi)
                                G2d.ProiettaPuntoSuRetta(dg.Origine + dg.AsseX, dg.AsseY, pvy, pvyf)

                                Dim tvy As String = String.Format("{0}", Round(vy, dg.NumeroDecimaliY))

                                CType(dis, ICadBlocco).AggiungiTesto(pvyi, tvy, angy, G2d.Allineamento.SopraCentro, String.Empty, Color.Black, istte_ti3)
                                CType(dis, ICadBlocco).AggiungiSegmento(pvyi, pvyf, String.Empty, Color.Gray, isttr_li)

                                cnty += 1

                                If cnty > niy + 1 Then Exit While

                            End If

                        End While

                    End If

                End If

            End If

        End If

        ' titolo del grafico
        If Not String.IsNullOrEmpty(dg.Titolo) Then

            ' The title sits above the midpoint of the top frame edge. Its angle is measured at
            ' the top-left corner between the x unit direction and the edge towards ptt, so it
            ' follows AsseX.
            Dim ptt As G2dPunto = dg.Origine + dg.AsseY + 0.5 * dg.AsseX
            Dim angt As Double = G2d.Angolo(dg.Origine + dg.AsseY + G2dVettore.VersoreIx, ptt, dg.Origine + dg.AsseY)

            CType(dis, ICadBlocco).AggiungiTesto(ptt, dg.Titolo, angt, G2d.Allineamento.SopraCentro, String.Empty, Color.Black, istte_ti1)

        End If

        ' titolo dell'asse delle ascisse
        If Not String.IsNullOrEmpty(dg.TitoloX) Then

            Dim ptx As G2dPunto = dg.Origine + 0.5 * dg.AsseX

            ' When nix, the planned count, exceeds 1 (even if fewer values were written), the axis
            ' title moves one real text height away from the frame, opposite to AsseY, clear of
            ' the value labels.
            If nix > 1 Then
                Dim atx As Double = dis.Stili.StileTesto(istte_ti2).Testo.Altezza
                atx = dis.LunghezzaRealeDaStile(atx, dis.Stili.StileTesto(istte_ti2).DimensioniStile)
                Dim vsx As G2dVettore = -1.0 * dg.AsseY
                vsx.Versore()
                ptx += atx * vsx
            End If

            Dim angtx As Double = G2d.Angolo(dg.Origine + G2dVettore.VersoreIx, dg.Origine + dg.AsseX, dg.Origine)

            CType(dis, ICadBlocco).AggiungiTesto(ptx, dg.TitoloX, angtx, G2d.Allineamento.SottoCentro, String.Empty, Color.Black, istte_ti2)

        End If

        ' titolo dell'asse delle ordinate
        If Not String.IsNullOrEmpty(dg.TitoloY) Then

            Dim pty As G2dPunto = dg.Origine + 0.5 * dg.AsseY

            ' The y title gets the same shift, away from the frame opposite to AsseX, and is
            ' written along the AsseY direction.
            If niy > 1 Then
                Dim aty As Double = dis.Stili.StileTesto(istte_ti3).Testo.Altezza
                aty = dis.LunghezzaRealeDaStile(aty, dis.Stili.StileTesto(istte_ti3).DimensioniStile)
                Dim vsy As G2dVettore = -1.0 * dg.AsseX
                vsy.Versore()
                pty += aty * vsy
            End If

            Dim angty As Double = G2d.Angolo(dg.Origine + G2dVettore.VersoreIx, dg.Origine + dg.AsseY, dg.Origine)

            CType(dis, ICadBlocco).AggiungiTesto(pty, dg.TitoloY, angty, G2d.Allineamento.SopraCentro, String.Empty, Color.Black, istte_ti3)

        End If

    End Sub

    ''' <summary>
    ''' Dati relativi al grafico cartesiano
    ''' </summary>
    Public Class DatiGrafico
        ''' <summary>
        ''' The origin and the two axis vectors fix the frame. Its sides are the vectors themselves,
        ''' so their lengths are the drawn sizes and every data value is mapped inside them.
        ''' </summary>
        Private m_o As G2dPunto
        Private m_ax As G2dVettore
        Private m_ay As G2dVettore
        Private m_titg As String
        Private m_titax As String
        Private m_ndeax As Integer
        Private m_dviax As Boolean
        Private m_titay As String
        Private m_ndeay As Integer
        Private m_dviay As Boolean
        Private m_prop As Boolean
        Private m_epng As Boolean
        Private m_sxmed As Boolean
        Private m_vxmed As Double
        Private m_symed As Boolean
        Private m_vymed As Double

        ''' <summary>
        ''' Costruttore con nessuna informazione
        ''' </summary>
        Public Sub New()
            ' Parameterless construction gives a frame at the zero point with unit axis vectors,
            ' empty titles and 0 decimals.
            Me.New(G2dPunto.Zero, G2dVettore.VersoreIx, G2dVettore.VersoreJy)
        End Sub
        ''' <summary>
        ''' Costruttore solo con informazioni sull'origine e sugli assi
        ''' </summary>
        ''' <param name="o">origine del grafico</param>
        ''' <param name="ax">direzione dell'asse ascisse</param>
        ''' <param name="ay">direzione dell'asse ordinate</param>
        Public Sub New(ByVal o As G2dPunto, ByVal ax As G2dVettore, ByVal ay As G2dVettore)
            Me.New(o, ax, ay, String.Empty, String.Empty, 0, String.Empty, 0)
        End Sub
        ''' <summary>
        ''' Costruttore senza opzioni
        ''' </summary>
        ''' <param name="o">origine del grafico</param>
        ''' <param name="ax">direzione dell'asse ascisse</param>
        ''' <param name="ay">direzione dell'asse ordinate</param>
        ''' <param name="titg">titolo del grafico</param>
        ''' <param name="titax">titolo dell'asse delle ascisse</param>
        ''' <param name="ndeax">numero di decimali da indicare sull'asse delle ascisse</param>
        ''' <param name="titay">titolo dell'asse delle ordinate</param>
        ''' <param name="ndeay">numero di decimali da indicare sull'asse delle ordinate</param>
        Public Sub New(ByVal o As G2dPunto, _
                       ByVal ax As G2dVettore, _
                       ByVal ay As G2dVettore, _
                       ByVal titg As String, _
                       ByVal titax As String, _
                       ByVal ndeax As Integer, _
                       ByVal titay As String, _
                       ByVal ndeay As Integer)

            ' Defaults: no intermediate values on either axis, notable points marked, no
            ' proportional scaling, and UsaValoreMedioX and UsaValoreMedioY off. With the latter
            ' off, InfoGrafico takes 0, clamped to the data range, as the reference value.
            m_o = o
            m_ax = ax
            m_ay = ay
            m_titg = titg

            ' riferito all'asse delle ascisse
            m_titax = titax
            m_ndeax = ndeax
            m_dviax = False

            ' riferito all'asse delle ordinate
            m_titay = titay
            m_ndeay = ndeay
            m_dviay = False

            ' opzioni di rappresentazione del grafico
            m_prop = False  ' uguale scala in x ed y
            m_epng = True   ' evidenziare punti notevoli
            m_sxmed = False ' usa valore spec. x medio
            m_vxmed = 0     ' valore spec. x medio
            m_symed = False ' usa valore spec. y medio
            m_vymed = 0     ' valore spec. y medio

        End Sub
        ''' <summary>
        ''' Origine del grafico sul disegno
        ''' </summary>
        Public Property Origine As G2dPunto
            Get
                Return m_o
            End Get
            Set(ByVal value As G2dPunto)
                m_o = value
            End Set
        End Property
        ''' <summary>
        ''' Asse delle ascisse (direzione orientata)
        ''' </summary>
        Public Property AsseX As G2dVettore
            Get
                Return m_ax
            End Get
            Set(ByVal value As G2dVettore)
                m_ax = value
            End Set
        End Property
        ''' <summary>
        ''' Asse delle ordinate (direzione orientata)
        ''' </summary>
        Public Property AsseY As G2dVettore
            Get
                Return m_ay
            End Get
            Set(ByVal value As G2dVettore)
                m_ay = value
            End Set
        End Property
        ''' <summary>
        ''' Titolo del diagramma
        ''' </summary>
        Public Property Titolo As String
            Get
                Return m_titg
            End Get
            Set(ByVal value As String)
                m_titg = value
            End Set
        End Property
        ''' <summary>
        ''' Titolo dell'asse delle ascisse
        ''' </summary>
        Public Property TitoloX As String
            Get
                Return m_titax
            End Get
            Set(ByVal value As String)
                m_titax = value
            End Set
        End Property
        ''' <summary>
        ''' Numero di decimali assegnato ai valori evidenziati sull'asse delle x
        ''' </summary>
        Public Property NumeroDecimaliX As Integer
            Get
                Return m_ndeax
            End Get
            Set(ByVal value As Integer)
                m_ndeax = value
            End Set
        End Property
        ''' <summary>
        ''' Vero per valori intermedi lungo X (linee di riferimento)
        ''' </summary>
        Public Property ValoriIntermediX As Boolean
            Get
                Return m_dviax
            End Get
            Set(ByVal value As Boolean)
                m_dviax = value
            End Set
        End Property
        ''' <summary>
        ''' Etichetta descrittiva dell'asse delle ordinate
        ''' </summary>
        Public Property TitoloY As String
            Get
                Return m_titay
            End Get
            Set(ByVal value As String)
                m_titay = value
            End Set
        End Property
        ''' <summary>
        ''' Numero di decimali assegnato ai valori evidenziati sull'asse delle y
        ''' </summary>
        Public Property NumeroDecimaliY As Integer
            Get
                Return m_ndeay
            End Get
            Set(ByVal value As Integer)
                m_ndeay = value
            End Set
        End Property
        ''' <summary>
        ''' Vero per valori intermedi lungo Y (linee di riferimento)
        ''' </summary>
        Public Property ValoriIntermediY As Boolean
            Get
                Return m_dviay
            End Get
            Set(ByVal value As Boolean)
                m_dviay = value
            End Set
        End Property
        ''' <summary>
        ''' Impone una rappresentazione proporzionale degli assi
        ''' </summary>
        Public Property Proporzionale As Boolean
            Get
                Return m_prop
            End Get
            Set(ByVal value As Boolean)
                m_prop = value
            End Set
        End Property
        ''' <summary>
        ''' Impone evidenziare punti notevoli con pallini
        ''' </summary>
        Public Property PuntiNotevoli As Boolean
            Get
                Return m_epng
            End Get
            Set(ByVal value As Boolean)
                m_epng = value
            End Set
        End Property
        ''' <summary>
        ''' Vero per ascissa dell'asse O'X diversa da O'xmin
        ''' </summary>
        Public Property UsaValoreMedioX As Boolean
            Get
                ' When true, InfoGrafico uses ValoreMedioX, clamped to the data range, as the
                ' reference x for the mean line; when false it uses 0, clamped the same way.
                Return m_sxmed
            End Get
            Set(ByVal value As Boolean)
                m_sxmed = value
            End Set
        End Property
        ''' <summary>
        ''' Valore specifico per l'asse O'x
        ''' </summary>
        Public Property ValoreMedioX As Double
            Get
                Return m_vxmed
            End Get
            Set(ByVal value As Double)
                m_vxmed = value
            End Set
        End Property
        ''' <summary>
        ''' Vero per ordinata dell'asse O'Y diversa da O'ymin
        ''' </summary>
        Public Property UsaValoreMedioY As Boolean
            Get
                Return m_symed
            End Get
            Set(ByVal value As Boolean)
                m_symed = value
            End Set
        End Property
        ''' <summary>
        ''' Valore Specifico per l'asse O'y
        ''' </summary>
        Public Property ValoreMedioY As Double
            Get
                Return m_vymed
            End Get
            Set(ByVal value As Double)
                m_vymed = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Dati relativi ad una serie del grafico cartesiano
    ''' </summary>
    Public Class DatiSerie
        ''' <summary>
        ''' Plain container for one series. The drawing code reads the lengths of Ascisse and
        ''' Ordinate directly, so both must be assigned before drawing (the parameterless
        ''' constructor leaves them Nothing), and only the shorter length counts.
        ''' </summary>
        Private m_gx As Double()
        Private m_gy As Double()
        Private m_coln As Color
        Private m_colp As Color
        Private m_no As String
        Private m_ndec As Integer

        ''' <summary>
        ''' Costruttore senza opzioni
        ''' </summary>
        Public Sub New()
            Me.New(Nothing, Nothing, Color.Black, Color.Black, String.Empty, 0)
        End Sub
        ''' <summary>
        ''' Costruttore senza opzioni
        ''' </summary>
        ''' <param name="gx">ascisse dei punti da rappresentare</param>
        ''' <param name="gy">ordinate dei punti da rappresentare</param>
        ''' <param name="coln">colore degli elementi negativi</param>
        ''' <param name="colp">colore degli elementi positivi</param>
        ''' <param name="no">nome della serie</param>
        ''' <param name="ndec">numero di decimali per la rappresentazione dei valori</param>
        Public Sub New(ByVal gx As Double(), _
                       ByVal gy As Double(), _
                       ByVal coln As Color, _
                       ByVal colp As Color, _
                       ByVal no As String, _
                       ByVal ndec As Integer)

            m_gx = gx
            m_gy = gy
            m_coln = coln
            m_colp = colp
            m_no = no
            m_ndec = ndec

        End Sub
        ''' <summary>
        ''' Valori sull'asse delle ascisse
        ''' </summary>
        Public Property Ascisse As Double()
            Get
                Return m_gx
            End Get
            Set(ByVal value As Double())
                m_gx = value
            End Set
        End Property
        ''' <summary>
        ''' Valori sull'asse delle ordinate
        ''' </summary>
        Public Property Ordinate As Double()
            Get
                Return m_gy
            End Get
            Set(ByVal value As Double())
                m_gy = value
            End Set
        End Property
        ''' <summary>
        ''' Colore degli elementi negativi
        ''' </summary>
        Public Property ColoreNegativo As Color
            Get
                Return m_coln
            End Get
            Set(ByVal value As Color)
                m_coln = value
            End Set
        End Property
        ''' <summary>
        ''' Colore degli elementi positivi
        ''' </summary>
        Public Property ColorePositivo As Color
            Get
                Return m_colp
            End Get
            Set(ByVal value As Color)
                m_colp = value
            End Set
        End Property
        ''' <summary>
        ''' Nome della serie
        ''' </summary>
        Public Property Nome As String
            Get
                Return m_no
            End Get
            Set(ByVal value As String)
                m_no = value
            End Set
        End Property
        ''' <summary>
        ''' Numero di decimali per la rappresentazione dei valori
        ''' </summary>
        Public Property NumeroDecimali As Integer
            Get
                Return m_ndec
            End Get
            Set(ByVal value As Integer)
                m_ndec = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Dati relativi ad un pallino sul grafico
    ''' </summary>
    Public Class DatiPallino
        Private m_px As Double
        Private m_py As Double
        Private m_col As Color
        Private m_txt As String
        Private m_dlx As Boolean
        Private m_dly As Boolean
        ''' <summary>
        ''' 0 by default, so a dot gets no area band unless LarghezzaAreaSottesaY is set to a
        ''' positive width.
        ''' </summary>
        Private m_lay As Double

        ''' <summary>
        ''' Costruttore senza parametri
        ''' </summary>
        Public Sub New()
            Me.New(0, 0, Color.Black, String.Empty, False, False)
        End Sub
        ''' <summary>
        ''' Costruttore principale
        ''' </summary>
        ''' <param name="px">ascissa del pallino</param>
        ''' <param name="py">ordinata del pallino</param>
        ''' <param name="col">colore del pallino</param>
        ''' <param name="txt">testo del pallino</param>
        ''' <param name="dlx">vero per disegnare linea verticale al pallino</param>
        ''' <param name="dly">vero per disegnare linea orizzontale al pallino</param>
        Public Sub New(ByVal px As Double, _
                       ByVal py As Double, _
                       ByVal col As Color, _
                       ByVal txt As String, _
                       ByVal dlx As Boolean, _
                       ByVal dly As Boolean)

            m_px = px
            m_py = py
            m_col = col
            m_txt = txt
            m_dlx = dlx
            m_dly = dly
            m_lay = 0
        End Sub
        ''' <summary>
        ''' Ascissa del punto
        ''' </summary>
        Public Property X As Double
            Get
                Return m_px
            End Get
            Set(ByVal value As Double)
                m_px = value
            End Set
        End Property
        ''' <summary>
        ''' Ordinata del punto
        ''' </summary>
        Public Property Y As Double
            Get
                Return m_py
            End Get
            Set(ByVal value As Double)
                m_py = value
            End Set
        End Property
        ''' <summary>
        ''' Colore del pallino
        ''' </summary>
        Public Property Colore As Color
            Get
                Return m_col
            End Get
            Set(ByVal value As Color)
                m_col = value
            End Set
        End Property
        ''' <summary>
        ''' Nome o commento da associare al pallino
        ''' </summary>
        Public Property Testo As String
            Get
                Return m_txt
            End Get
            Set(ByVal value As String)
                m_txt = value
            End Set
        End Property
        ''' <summary>
        ''' Vero per disegnare una linea verticale di collegamento tra il pallino e l'asse delle ordinate
        ''' </summary>
        Public Property LineaX As Boolean
            Get
                Return m_dlx
            End Get
            Set(ByVal value As Boolean)
                m_dlx = value
            End Set
        End Property
        ''' <summary>
        ''' Vero per disegnare una linea orizzontale di collegamento tra il pallino e l'asse delle ascisse
        ''' </summary>
        Public Property LineaY As Boolean
            Get
                Return m_dly
            End Get
            Set(ByVal value As Boolean)
                m_dly = value
            End Set
        End Property
        ''' <summary>
        ''' Larghezza dell'area sottesa dal pallino (in direzione y)
        ''' </summary>
        Public Property LarghezzaAreaSottesaY As Double
            Get
                Return m_lay
            End Get
            Set(ByVal value As Double)
                m_lay = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Layout derived for one DisegnaGrafico call: computed in the constructor from the graph data,
    ''' series and dots, then only read. The global ranges cover every series pair and every dot;
    ''' gymini and gymaxi hold each series' own extremes.
    ''' </summary>
    Private Class InfoGrafico
        ''' <summary>
        ''' gxmed and gymed are the reference values where the mean lines are drawn, and gymed is
        ''' also where series switch colour.
        ''' </summary>
        Friend gxmin, gxmax, gymin, gymax, gxmed, gymed As Double
        Friend gymini(), gymaxi() As Double
        ''' <summary>
        ''' scx and scy are the reciprocals of the x and y data ranges, or 0 when a range is empty
        ''' or there is no data. og, axg and ayg form the inner frame into which data are mapped,
        ''' and dsgn is the circle size.
        ''' </summary>
        Friend scx, scy As Double
        Friend og As G2dPunto
        Friend axg As G2dVettore
        Friend ayg As G2dVettore
        Friend dsgn As Double

        Public Sub New(ByVal dg As DatiGrafico, _
                       ByVal ds() As DatiSerie, _
                       ByVal dp() As DatiPallino)

            gxmin = 0
            gxmax = 0
            gymin = 0
            gymax = 0
            gxmed = 0
            gymed = 0

            ' Sized to ds.Length; with an empty ds, VB's ReDim to −1 gives empty arrays. A series
            ' with no pairs keeps 0 in both entries.
            ReDim gymini(ds.Length - 1)
            ReDim gymaxi(ds.Length - 1)

            Dim trov As Boolean = False

            For i As Integer = 0 To ds.Length - 1

                Dim lun As Integer = Min(ds(i).Ascisse.Length, ds(i).Ordinate.Length)

                If (lun > 0) Then

                    ' The first pair found seeds the global ranges, so they are not pulled towards
                    ' the initial zeros.
                    If Not trov Then
                        gxmin = ds(i).Ascisse(0)
                        gxmax = gxmin
                        gymin = ds(i).Ordinate(0)
                        gymax = gymin

                        trov = True
                    End If

                    gymini(i) = ds(i).Ordinate(0)
                    gymaxi(i) = gymini(i)

                    For j As Integer = 0 To lun - 1
                        gxmin = Min(gxmin, ds(i).Ascisse(j))
                        gxmax = Max(gxmax, ds(i).Ascisse(j))
                        gymin = Min(gymin, ds(i).Ordinate(j))
                        gymax = Max(gymax, ds(i).Ordinate(j))
                        gymini(i) = Min(gymini(i), ds(i).Ordinate(j))
                        gymaxi(i) = Max(gymaxi(i), ds(i).Ordinate(j))
                    Next j

                End If

            Next i

            ' Dots widen the global ranges but not the per-series ones. If no series had data, the
            ' first dot seeds the ranges.
            For i As Integer = 0 To dp.Length - 1

                If Not trov Then
                    gxmin = dp(i).X
                    gxmax = gxmin
                    gymin = dp(i).Y
                    gymax = gymin

                    trov = True

                Else
                    gxmin = Min(gxmin, dp(i).X)
                    gxmax = Max(gxmax, dp(i).X)
                    gymin = Min(gymin, dp(i).Y)
                    gymax = Max(gymax, dp(i).Y)

                End If
            Next i

            If trov Then

                ' A collapsed nonzero range is stretched to include 0: all x equal to 5 give [0,
                ' 5], and all equal to −3 give [−3, 0]. A range collapsed at 0 stays [0, 0], which
                ' gives scx = 0 below.
                If (gxmax = gxmin And gxmax <> 0) Then
                    If gxmax > 0 Then
                        gxmin = 0
                    Else
                        gxmax = 0
                    End If

                End If

                If (gymax = gymin And gymax <> 0) Then

                    If gymax > 0 Then
                        gymin = 0
                    Else
                        gymax = 0
                    End If

                End If


                ' The reference x is ValoreMedioX when it lies within [gxmin, gxmax]; otherwise it
                ' is the nearest range bound. Without UsaValoreMedioX, 0 is used the same way:
                ' range [−2, 8] gives 0, [3, 8] gives 3 and [−8, −2] gives −2.
                If dg.UsaValoreMedioX Then

                    If (gxmax >= dg.ValoreMedioX And gxmin < dg.ValoreMedioX) Or _
                        (gxmax > dg.ValoreMedioX And gxmin <= dg.ValoreMedioX) Then

                        gxmed = dg.ValoreMedioX

                    ElseIf gxmax <= dg.ValoreMedioX Then
                        gxmed = gxmax

                    ElseIf gxmin >= dg.ValoreMedioX Then
                        gxmed = gxmin

                    Else
                        gxmed = 0.5 * (gxmax + gxmin)

                    End If

                Else

                    If (gxmax >= 0 And gxmin < 0) Or _
                        (gxmax > 0 And gxmin <= 0) Then

                        gxmed = 0

                    ElseIf gxmax <= 0 Then
                        gxmed = gxmax

                    ElseIf gxmin >= 0 Then
                        gxmed = gxmin

                    Else
                        gxmed = 0.5 * (gxmax + gxmin)

                    End If

                End If

                ' The same rule gives the y reference, which also decides where series switch
                ' between their negative and positive colours.
                If dg.UsaValoreMedioY Then

                    If (gymax >= dg.ValoreMedioY And gymin < dg.ValoreMedioY) Or _
                        (gymax > dg.ValoreMedioY And gymin <= dg.ValoreMedioY) Then

                        gymed = dg.ValoreMedioY

                    ElseIf gymax <= dg.ValoreMedioY Then
                        gymed = gymax

                    ElseIf gymin >= dg.ValoreMedioY Then
                        gymed = gymin

                    Else
                        gymed = 0.5 * (gymax + gymin)

                    End If

                Else

                    If (gymax >= 0 And gymin < 0) Or _
                        (gymax > 0 And gymin <= 0) Then

                        gymed = 0

                    ElseIf gymax <= 0 Then
                        gymed = gymax

                    ElseIf gymin >= 0 Then
                        gymed = gymin

                    Else
                        gymed = 0.5 * (gymax + gymin)

                    End If

                End If

            End If

            scx = 0
            scy = 0

            If trov Then
                Dim dltx As Double = gxmax - gxmin
                Dim dlty As Double = gymax - gymin

                ' Only a strictly positive range gives a scale. With no data at all both stay 0,
                ' and DisegnaGrafico draws only the background and any titles.
                If dltx > 0 Then scx = 1 / dltx
                If dlty > 0 Then scy = 1 / dlty

            End If

            og = dg.Origine
            axg = dg.AsseX
            ayg = dg.AsseY

            ' With Proporzionale, the axis with the larger scale factor (the smaller data range)
            ' is shortened by the ratio of the two and centred along its original length. An x
            ' range of 10 and a y range of 5 give scx = 0.1 and scy = 0.2, so ayg = 0.5 · AsseY
            ' and og moves by 0.25 · AsseY. The two Ifs exclude each other because scx and scy do
            ' not change between them.
            If (dg.Proporzionale And scx > 0 And scy > 0) Then
                If scx < scy Then
                    ayg = dg.AsseY * scx / scy
                    og = dg.Origine + 0.5 * (1 - scx / scy) * dg.AsseY
                End If

                If scy < scx Then
                    axg = dg.AsseX * scy / scx
                    og = dg.Origine + 0.5 * (1 - scy / scx) * dg.AsseX
                End If

            End If

            ' Dot and notable-point circles have a size of 2.5% of the shorter frame axis.
            dsgn = 0.025 * Min(dg.AsseX.Modulo, dg.AsseY.Modulo)

            ' When circles may be drawn, the inner frame is kept at least dsgn/2 from every frame
            ' edge. The offsets of og and of the far corner are measured along the unit axis
            ' directions, and og is moved and axg or ayg shortened where they fall short. With
            ' AsseX = (100, 0), AsseY = (0, 50) and no proportional scaling, dst is 0.625; og
            ' moves 0.625 along x and axg ends at length 98.75.
            If dg.PuntiNotevoli OrElse dp.Length > 0 Then
                If scx > 0 And scy > 0 Then
                    Dim dst As Double = 0.5 * dsgn
                    Dim v1 As G2dVettore = dg.AsseX
                    v1.Versore()
                    Dim v2 As G2dVettore = dg.AsseY
                    v2.Versore()
                    Dim p1 As G2dPunto = dg.Origine
                    Dim v12 As G2dVettore = og - p1
                    Dim prx As Double = v12 * v1

                    If prx < dst Then
                        og += (dst - prx) * v1
                        axg *= 1 - (dst - prx) / axg.Modulo
                    End If

                    Dim pry As Double = v12 * v2

                    If pry < dst Then
                        og += (dst - pry) * v2
                        ayg *= 1 - (dst - pry) / ayg.Modulo
                    End If

                    Dim p2 As G2dPunto = dg.Origine + dg.AsseX + dg.AsseY
                    Dim v21 As G2dVettore = p2 - (og + axg + ayg)
                    prx = v21 * v1

                    If prx < dst Then
                        axg *= 1 - (dst - prx) / axg.Modulo
                    End If

                    pry = v21 * v2

                    If pry < dst Then
                        ayg *= 1 - (dst - pry) / ayg.Modulo
                    End If
                End If
            End If

        End Sub

    End Class

#End Region

#Region " Legende "

    ''' <summary>
    ''' Disegna una legenda
    ''' </summary>
    ''' <param name="dl">informazioni per la legenda</param>
    ''' <param name="riq">informazioni per ogni riquadro</param>
    ''' <param name="dis">disegno nel quale inserire gli elementi</param>
    ''' <param name="pre">nome degli stili della legenda</param>
    Public Sub DisegnaLegenda(ByVal dl As DatiLegenda, _
                              ByVal riq() As DatiRiquadroLegenda, _
                              ByVal dis As ICadDisegno, _
                              ByVal pre As String)

        ' Text height is 60% of the square side (AltezzaTesto). The stroke and text styles are
        ' both found or created under the name pre, one as a stroke style and one as a text style,
        ' so legends drawn with the same pre share them.
        Dim alttes As Double = dl.AltezzaTesto
        Dim lriq As Double = dl.LatoRiquadro

        Dim isttr As Integer = CreaStTrattoLegenda(dis, pre)
        Dim istte As Integer = CreaStTestoLegenda(dis, pre, alttes)

        ' The background polygon covers Limiti(riq) in ColoreSfondo, with the legend stroke and no
        ' hatch style (0).
        Dim pol As G2dPoligono = dl.PoligonoSfondo(riq)
        CType(dis, ICadBlocco).AggiungiPoligono(pol, String.Empty, dl.ColoreSfondo, isttr, 0)

        ' Rows stack upward from the origin. Each row has a coloured square of side LatoRiquadro,
        ' then a text box of the same height to its right, left-aligned and shrunk to fit, with
        ' horizontal margins of 5% of the side.
        For ir As Integer = 0 To riq.Length - 1

            Dim colr As Color = riq(ir).Colore
            Dim txt As String = riq(ir).Testo

            pol = dl.PoligonoColore(ir)
            CType(dis, ICadBlocco).AggiungiPoligono(pol, String.Empty, colr, isttr, 0)

            Dim rtes As G2dRett = dl.RiquadroTesto(riq, ir)
            Dim mrtes As G2d.MarginiRett = G2d.MarginiRett.ACoppie(0.05 * lriq, 0)

            CType(dis, ICadBlocco).AggiungiCasellaTesto(rtes.PMin, rtes.Base, rtes.Altezza, txt, 0, G2d.Allineamento.CentroSinistra, Cad.MCAdattamento.Restringi, mrtes, String.Empty, Color.Black, istte)

        Next ir

        Dim tit As String = dl.Titolo

        ' A blank or whitespace-only title is skipped, matching Altezza, which reserves the title
        ' row only for a non-blank title. The title row sits above the last entry.
        If Not String.IsNullOrWhiteSpace(tit) Then

            Dim rtit As G2dRett = dl.RiquadroTitolo(riq)
            Dim mrtit As G2d.MarginiRett = G2d.MarginiRett.ACoppie(0.05 * lriq, 0)

            CType(dis, ICadBlocco).AggiungiCasellaTesto(rtit.PMin, rtit.Base, rtit.Altezza, tit, 0, G2d.Allineamento.CentroSinistra, Cad.MCAdattamento.Restringi, mrtit, String.Empty, Color.Black, istte)

        End If

    End Sub

    ''' <summary>
    ''' Informazioni per un riquadro della legenda
    ''' </summary>
    Public Class DatiRiquadroLegenda
        Private m_txt As String
        Private m_col As Color

        ''' <summary>
        ''' Costruttore con informazioni non assegnate
        ''' </summary>
        Public Sub New()
            Me.New(String.Empty, Color.Black)
        End Sub
        ''' <summary>
        ''' Costruttore principale
        ''' </summary>
        ''' <param name="txt">commento da associare al riquadro</param>
        ''' <param name="colr">colore del riquadro</param>
        Public Sub New(ByVal txt As String, _
                       ByVal colr As Color)
            m_txt = txt
            m_col = colr
        End Sub
        ''' <summary>
        ''' Testo da associare al riquadro della legenda
        ''' </summary>
        Public Property Testo As String
            Get
                Return m_txt
            End Get
            Set(ByVal value As String)
                m_txt = value
            End Set
        End Property
        ''' <summary>
        ''' Colore da associare al riquadro della legenda
        ''' </summary>
        Public Property Colore As Color
            Get
                Return m_col
            End Get
            Set(ByVal value As Color)
                m_col = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Informazioni per la legenda
    ''' </summary>
    Public Class DatiLegenda
        ''' <summary>
        ''' m_marg is derived from the side only in the constructor, as 10% of it. Setting
        ''' LatoRiquadro later leaves Margine unchanged.
        ''' </summary>
        Private m_o As G2dPunto
        Private m_titl As String
        Private m_lriq, m_marg As Double
        Private m_colsf As Color

        ''' <summary>
        ''' Costruttore senza parametri
        ''' </summary>
        Public Sub New()
            Me.New(G2dPunto.Zero, String.Empty, 0, Color.White)
        End Sub
        ''' <summary>
        ''' Costruttore principale
        ''' </summary>
        ''' <param name="o">origine della legenda</param>
        ''' <param name="titl">titolo della legenda</param>
        ''' <param name="lriq">lato quadratino associato ad ogni colore</param>
        ''' <param name="colsf">colore dello sfondo della legenda</param>
        Public Sub New(ByVal o As G2dPunto, _
                       ByVal titl As String, _
                       ByVal lriq As Double, _
                       ByVal colsf As Color)

            m_o = o
            m_titl = titl
            m_lriq = lriq
            m_marg = 0.1 * lriq
            m_colsf = colsf

        End Sub
        ''' <summary>
        ''' Origine della legenda (punto inferiore sinistro del primo riquadro)
        ''' </summary>
        Public Property Origine As G2dPunto
            Get
                Return m_o
            End Get
            Set(ByVal value As G2dPunto)
                m_o = value
            End Set
        End Property
        ''' <summary>
        ''' Testo del titolo della legenda
        ''' </summary>
        Public Property Titolo As String
            Get
                Return m_titl
            End Get
            Set(ByVal value As String)
                m_titl = value
            End Set
        End Property
        ''' <summary>
        ''' Lato del riquadro
        ''' </summary>
        Public Property LatoRiquadro As Double
            Get
                Return m_lriq
            End Get
            Set(ByVal value As Double)
                m_lriq = value
            End Set
        End Property
        ''' <summary>
        ''' Margine
        ''' </summary>
        Public Property Margine As Double
            Get
                Return m_marg
            End Get
            Set(ByVal value As Double)
                m_marg = value
            End Set
        End Property
        ''' <summary>
        ''' Colore dello sfondo
        ''' </summary>
        Public Property ColoreSfondo As Color
            Get
                Return m_colsf
            End Get
            Set(ByVal value As Color)
                m_colsf = value
            End Set
        End Property
        ''' <summary>
        ''' Altezza testo
        ''' </summary>
        Friend ReadOnly Property AltezzaTesto As Double
            Get
                ' Text height is always 60% of the square side, and Larghezza assumes each
                ' character is 0.6 of that height wide.
                Return 0.6 * m_lriq
            End Get
        End Property
        ''' <summary>
        ''' Limiti della legenda
        ''' </summary>
        ''' <param name="riq">informazioni per ogni riquadro</param>
        Public Function Limiti(ByVal riq() As DatiRiquadroLegenda) As G2dRett

            ' The rectangle extends right by Larghezza and up by Altezza from the origin, so the
            ' origin is its lower-left corner.
            Dim lr As Double = Larghezza(riq)
            Dim ar As Double = Altezza(riq)

            Return New G2dRett(m_o.x, m_o.y, m_o.x + lr, m_o.y + ar)

        End Function
        ''' <summary>
        ''' Larghezza di base della legenda
        ''' </summary>
        ''' <param name="riq">informazioni per ogni riquadro</param>
        Friend Function Larghezza(ByVal riq() As DatiRiquadroLegenda) As Double

            ' Width is zero for a non-positive side or no entries. Otherwise it is margin, square,
            ' margin, then at least 6 characters of text at 0.6 × text height each, then a final
            ' margin. With side 10 (margin 1, text height 6) and a longest text of 12 characters,
            ' that is 10 + 2 + 12 × 3.6 + 1 = 56.2. Every Testo must be non-null, since its Length
            ' is read.
            If m_lriq <= 0 OrElse riq.Length <= 0 Then Return 0

            Dim lettmax As Integer = 0

            For i As Integer = 0 To riq.Length - 1
                lettmax = Max(lettmax, riq(i).Testo.Length)

            Next i

            lettmax = Max(lettmax, 6)

            Dim alttes As Double = Me.AltezzaTesto

            Return m_lriq + 2 * m_marg + lettmax * 0.6 * alttes + m_marg

        End Function
        ''' <summary>
        ''' Altezza della legenda
        ''' </summary>
        ''' <param name="riq">informazioni per ogni riquadro</param>
        Friend Function Altezza(ByVal riq() As DatiRiquadroLegenda) As Double

            ' Height is one margin at the bottom plus side and margin per entry; a non-blank title
            ' adds one row of side plus two margins instead of that bottom margin alone. Three
            ' entries with side 10, margin 1 and a title give 12 + 3 × 11 = 45, and the title row
            ' runs from 34 to 44 above the origin.
            Dim altrig As Double = 0

            If String.IsNullOrWhiteSpace(m_titl) Then
                If m_lriq > 0 AndAlso riq.Length > 0 Then
                    altrig += m_marg
                End If

            Else
                altrig += m_lriq + 2 * m_marg

            End If

            If m_lriq > 0 AndAlso riq.Length > 0 Then
                altrig += (m_lriq + m_marg) * riq.Length
            End If

            Return altrig

        End Function
        ''' <summary>
        ''' Poligono di sfondo della legenda
        ''' </summary>
        ''' <param name="riq">informazioni per ogni riquadro</param>
        Friend Function PoligonoSfondo(ByVal riq() As DatiRiquadroLegenda) As G2dPoligono

            Dim r As G2dRett = Me.Limiti(riq)
            Dim poli As New G2dPoligono(4)
            poli(0) = New G2dPunto(r.MinX, r.MinY)
            poli(1) = New G2dPunto(r.MaxX, r.MinY)
            poli(2) = New G2dPunto(r.MaxX, r.MaxY)
            poli(3) = New G2dPunto(r.MinX, r.MaxY)

            Return poli

        End Function
        ''' <summary>
        ''' Poligono del colore della legenda
        ''' </summary>
        ''' <param name="iriq">indice del riquadro per il quale richiedere il poligono</param>
        Friend Function PoligonoColore(ByVal iriq As Integer) As G2dPoligono

            ' The square for row iriq starts one margin in from the left and bottom and moves up
            ' by side plus margin per earlier row. With side 10 and margin 1, row 2 starts at the
            ' origin's y + 23.
            Dim poti As New G2dPunto(m_o.x + m_marg, m_o.y + m_marg + (m_lriq + m_marg) * iriq)

            Dim poli As New G2dPoligono(4)
            poli(0) = New G2dPunto(poti.x, poti.y)
            poli(1) = New G2dPunto(poti.x + m_lriq, poti.y)
            poli(2) = New G2dPunto(poti.x + m_lriq, poti.y + m_lriq)
            poli(3) = New G2dPunto(poti.x, poti.y + m_lriq)

            Return poli

        End Function
        ''' <summary>
        ''' Rettangolo associato al testo della legenda
        ''' </summary>
        ''' <param name="riq">informazioni per ogni riquadro</param>
        ''' <param name="iriq">indice del riquadro per il quale richiedere il rettangolo</param>
        Friend Function RiquadroTesto(ByVal riq() As DatiRiquadroLegenda, _
                                      ByVal iriq As Integer) As G2dRett

            ' The text box starts one margin right of the square and spans the remaining width
            ' minus one margin, never negative. In the Larghezza example that is 56.2 − 10 − 3 =
            ' 43.2, ending one margin before the right edge.
            Dim pt As New G2dPunto(m_o.x + m_marg + m_lriq + m_marg, m_o.y + m_marg + (m_lriq + m_marg) * iriq)

            Dim lr As Double = Larghezza(riq)

            Dim r As New G2dRett(pt.x, pt.y, _
                                 pt.x + Max(lr - m_lriq - 3 * m_marg, 0), _
                                 pt.y + m_lriq)

            Return r

        End Function
        ''' <summary>
        ''' Rettangolo associato al titolo
        ''' </summary>
        ''' <param name="riq">informazioni per ogni riquadro</param>
        Friend Function RiquadroTitolo(ByVal riq() As DatiRiquadroLegenda) As G2dRett

            ' The title box takes row index riq.Length, just above the last entry, and spans the
            ' full width minus two margins.
            Dim pt As New G2dPunto(m_o.x + m_marg, m_o.y + m_marg + (m_lriq + m_marg) * riq.Length)

            Dim lr As Double = Larghezza(riq)

            Dim r As New G2dRett(pt.x, pt.y, _
                                 pt.x + Max(lr - 2 * m_marg, 0), _
                                 pt.y + m_lriq)

            Return r
        End Function
    End Class

#End Region

#Region " Funzioni private "

    Private Function CreaStileTrattoForza(ByVal dis As ICadDisegno, _
                                          ByVal spe_tra As Double) As CadStileTratto

        ' Adds a new unnamed stroke style on every call, with real-dimension thickness spe_tra and
        ' a solid fill in m_col_for_tra.
        Dim strt As CadStileTratto = dis.Stili.AggiungiStileTratto(CSng(spe_tra), False)

        strt.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        strt.Tratto.Spessore = CSng(spe_tra)
        strt.UsaRiempimento = True
        strt.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        strt.Riempimento.Colore = m_col_for_tra

        Return strt

    End Function

    Private Function CreaStileRetinoForza(ByVal dis As ICadDisegno) As CadStileRetino

        ' Adds a new hatch style on every call, filled with a linear gradient at angle 0 from
        ' m_col_for_ret to white.
        Dim stre As CadStileRetino = dis.Stili.AggiungiStileRetino(False)

        stre.DimensioniStile = Cad.DimensioniStile.DimensioniReali

        stre.DimensioniStile = Cad.DimensioniStile.DimensioniReali

        stre.UsaRiempimento = True
        stre.Riempimento.Tipo = CadDatiTinta.TipoRetino.GradienteLineare
        stre.Riempimento.GradLinAngolo = 0
        stre.Riempimento.GradLinColore0 = m_col_for_ret
        stre.Riempimento.GradLinColore1 = Color.White

        Return stre

    End Function

    Private Function CreaStileTestoForza(ByVal dis As ICadDisegno, _
                                         ByVal alt_tes As Double, _
                                         ByVal spe_tra As Double) As CadStileTesto

        ' Adds a new Arial text style of height alt_tes with text in m_col_for_tes, a border of
        ' thickness spe_tra in m_col_for_tes_bor and a background in m_col_for_tes_sfo.
        ' DisegnaCoppia uses it for its label box.
        Dim stte As CadStileTesto = dis.Stili.AggiungiStileTesto(CSng(alt_tes), "Arial", False)
        stte.DimensioniStile = Cad.DimensioniStile.DimensioniReali

        stte.Testo.Altezza = CSng(alt_tes)
        stte.Testo.NomeFont = "Arial"
        stte.UsaRiempimentoTesto = True
        stte.RiempimentoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
        stte.RiempimentoTesto.Colore = m_col_for_tes

        stte.TrattoBordo.Spessore = CSng(spe_tra)
        stte.UsaBordo = True
        stte.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
        stte.RiempimentoBordo.Colore = m_col_for_tes_bor

        stte.UsaSfondo = True
        stte.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
        stte.RiempimentoSfondo.Colore = m_col_for_tes_sfo

        Return stte

    End Function

    Private Function CreaStileVettoreForza(ByVal dis As ICadDisegno, _
                                           ByVal alt_tes As Double, _
                                           ByVal spe_tra As Double, _
                                           ByVal lun_ast As Double) As CadStileVettore

        Dim stve As CadStileVettore = dis.Stili.AggiungiStileVettore(CSng(alt_tes), "Arial", False)
        stve.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        stve.Asta.Spessore = CSng(spe_tra)
        stve.UsaRiempimentoAsta = True
        stve.RiempimentoAsta.Tipo = CadDatiTinta.TipoRetino.Colore
        stve.RiempimentoAsta.Colore = m_col_for_vet_ast

        ' The arrowhead size is half of lun_ast and the text sits 5% of lun_ast from the shaft;
        ' with lun_ast = 2 that is a head of 1 and a gap of 0.1. Equal minimum and maximum shaft
        ' lengths, both enabled, hold every arrow at lun_ast whatever ScalaAstaDaModulo gives.
        stve.DimensioniPuntaFreccia = 0.5F * CSng(lun_ast)
        stve.DistanzaTestoLinea = 0.05F * CSng(lun_ast)
        stve.NumeroDecimali = 2
        stve.ScalaAstaDaModulo = 1

        stve.UsaLunghezzaMinAsta = True
        stve.LunghezzaMinAsta = CSng(lun_ast)
        stve.UsaLunghezzaMaxAsta = True
        stve.LunghezzaMaxAsta = CSng(lun_ast)

        stve.AdattaTesto = True
        stve.Testo.Altezza = CSng(alt_tes)
        stve.Testo.NomeFont = "Arial"
        ' Text, text border and text background colours come from the m_col_for_vet_* fields, and
        ' the border thickness equals the stroke thickness.
        stve.UsaRiempimentoTesto = True
        stve.RiempimentoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
        stve.RiempimentoTesto.Colore = m_col_for_vet_tes

        stve.TrattoBordoTesto.Spessore = CSng(spe_tra)
        stve.UsaBordoTesto = True
        stve.RiempimentoBordoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
        stve.RiempimentoBordoTesto.Colore = m_col_for_vet_bte

        stve.UsaSfondoTesto = True
        stve.RiempimentoSfondoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
        stve.RiempimentoSfondoTesto.Colore = m_col_for_vet_ste

        Return stve
    End Function

    Private Function CreaStTrattoLegenda(ByVal dis As ICadDisegno, ByVal nomest As String) As Integer

        Dim strat As CadStileTratto = Nothing

        ' The style is found or created by name. Its thickness of 0.1 in real dimensions and its
        ' black fill are reset on each call, so all legends sharing the name look the same.
        If Not dis.Stili.ContieneStileTratto(nomest) Then
            strat = dis.Stili.AggiungiStileTratto(nomest, 0.1F, False)
        Else
            strat = dis.Stili(nomest)
        End If

        strat.Tratto.Spessore = 0.1F
        strat.DimensioniStile = Cad.DimensioniStile.DimensioniReali

        strat.UsaRiempimento = True
        strat.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        strat.Riempimento.Colore = Color.Black

        Return strat.Indice

    End Function

    Private Function CreaStTestoLegenda(ByVal dis As ICadDisegno, ByVal nomest As String, ByVal alt_tes As Double) As Integer

        ' The height is floored at 0.001, so a legend with a zero or negative side still gets a
        ' text style with positive height. Black text, white background and black border are set
        ' again on each call.
        Dim alt As Single = Max(CSng(alt_tes), 0.001F)

        Dim stte As CadStileTesto = Nothing

        If Not dis.Stili.ContieneStileTesto(nomest) Then
            stte = dis.Stili.AggiungiStileTesto(nomest, alt, "Arial", False)
        Else
            stte = dis.Stili.StileTesto(nomest)
        End If
        stte.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        stte.Testo.Altezza = alt

        stte.RiempimentoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
        stte.RiempimentoTesto.Colore = Color.Black

        stte.UsaSfondo = True
        stte.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
        stte.RiempimentoSfondo.Colore = Color.White


        stte.UsaBordo = True
        stte.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
        stte.RiempimentoBordo.Colore = Color.Black

        Return stte.Indice

    End Function

#End Region


End Module
