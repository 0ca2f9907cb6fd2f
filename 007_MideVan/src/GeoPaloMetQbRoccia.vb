' Computes the base (tip) resistance of a pile set into rock as a chosen fraction of the rock's
' uniaxial compressive strength qu. The fraction comes from one of two modes: a user ratio, or a
' point inside the 0.2–0.5 band that the report text gives. The shared members return the method's
' name and description, write its report section with a table of typical rock strengths, and rate
' the method for each installation mode. CalcolaQb and CalcolaQaac each run three base-class steps
' in a fixed order, and CalcolaPl and CalcolaPlaac fill the per-value resistance arrays. The class
' also validates its parameters, clones itself, compares instances and reads and writes XML.
Option Explicit On
Option Strict On

Imports MideVan.XmlConv

''' <summary>
''' The derived state is three fields: the mode and two parameters. The copy constructor, Equals and
''' both XML methods each handle all three fields, so a new field must be added to each of them.
''' </summary>
<Serializable()> _
Public NotInheritable Class GeoPaloMetQbRoccia
    Inherits GeoPaloMetQb

    '
    ' descrizione statica del metodo
    '
    Public Overloads Shared Function Nome() As String
        ' The bare name is reused by Nome(ns) and Descrizione(ino) to build the longer labels.
        Return "Roccia"
    End Function

    Public Overloads Shared Function Descrizione() As String
        Return "Correlazione empirica per roccia. Questo metodo e' applicabile " & _
               "a strati rocciosi, per pali che vi siano incastrati."
    End Function

    ''' <summary>
    ''' Writes the description into rl in this order: an introductory paragraph, the strength table
    ''' from RelTabella, then a closing paragraph. The table is added between the creation of the
    ''' two paragraphs.
    ''' </summary>
    Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)
        Dim p1 As RelEParagrafo

        p1 = New RelEParagrafo(rl)
        p1.Inserisci("Riassumendo il lavoro di molti Autori (Pells, 1977; " & _
                     "Meyerhof, 1953; Sowers, 1970), si può affermare che il " & _
                     "valore della portanza ultima sarà raramente distante " & _
                     "da quello della resistenza a compressione monoassiale " & _
                     "della roccia intatta, anche in presenza di fratture verticali. " & _
                     "Il valore indicativo della resistenza a compressione monoassiale " & _
                     "può essere tratto dal seguente compendio di proprietà tipiche " & _
                     "delle rocce (Peck, 1969):")
        rl.Aggiungi(RelTabella())
        p1 = New RelEParagrafo(rl)
        p1.Inserisci("Le massime pressioni ammissibili sono normalmente comprese " & _
                     "fra 0.2 e 0.5 q")
        ' The "u" is written as a separate subscript run, giving q with subscript u. The 0.2–0.5
        ' band stated here is the range that the Suggerito formula 0.2 + 0.3 * m_mpq1 covers when
        ' m_mpq1 runs from 0 to 1.
        p1.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
        p1.Inserisci(".")
    End Sub

    ''' <summary>
    ''' Builds a three-column table with a header row followed by nine material rows, each giving a
    ''' minimum and maximum qu in MPa. The values are fixed display text only, and no calculation
    ''' reads them.
    ''' </summary>
    Private Shared Function RelTabella() As RelETabella
        Dim t As RelETabella
        Dim r As RelTabRiga
        Dim c As RelTabCella
        Dim s As RelTesto

        t = New RelETabella
        '
        r = New RelTabRiga
        '
        c = New RelTabCella
        ' StileCrea must be called before Stile is touched. Only the header cells call it, so the
        ' data cells below keep the default style.
        c.StileCrea()
        c.Stile.SfoColore = Drawing.Color.LightGray
        s = New RelTesto
        s.Stringa = "Roccia"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        c = New RelTabCella
        c.StileCrea()
        c.Stile.SfoColore = Drawing.Color.LightGray
        s = New RelTesto
        ' Header cells are assembled from three text runs, "q", a subscript "u" and the label with
        ' units, because one run can carry only one text position.
        s.Stringa = "q"
        c.Inserisci(s)
        s = New RelTesto
        s.Stringa = "u"
        s.StileCrea()
        s.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        c.Inserisci(s)
        s = New RelTesto
        s.Stringa = " min. [MPa]"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        c = New RelTabCella
        c.StileCrea()
        c.Stile.SfoColore = Drawing.Color.LightGray
        s = New RelTesto
        s.Stringa = "q"
        c.Inserisci(s)
        s = New RelTesto
        s.Stringa = "u"
        s.StileCrea()
        s.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        c.Inserisci(s)
        s = New RelTesto
        s.Stringa = " max. [MPa]"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        t.Inserisci(r)
        '
        r = New RelTabRiga
        '
        c = New RelTabCella
        ' Data cells hold plain strings with no style of their own, one RelTesto per cell.
        s = New RelTesto
        s.Stringa = "Basalto"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        c = New RelTabCella
        s = New RelTesto
        s.Stringa = "199"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        c = New RelTabCella
        s = New RelTesto
        s.Stringa = "462"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        t.Inserisci(r)
        '
        r = New RelTabRiga
        '
        c = New RelTabCella
        s = New RelTesto
        s.Stringa = "Granito"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        c = New RelTabCella
        s = New RelTesto
        s.Stringa = "69"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        c = New RelTabCella
        s = New RelTesto
        s.Stringa = "267"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        t.Inserisci(r)
        '
        r = New RelTabRiga
        '
        c = New RelTabCella
        s = New RelTesto
        s.Stringa = "Quarzite"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        c = New RelTabCella
        s = New RelTesto
        s.Stringa = "110"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        c = New RelTabCella
        s = New RelTesto
        s.Stringa = "309"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        t.Inserisci(r)
        '
        r = New RelTabRiga
        '
        c = New RelTabCella
        s = New RelTesto
        s.Stringa = "Calcare"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        c = New RelTabCella
        s = New RelTesto
        ' Numbers are literal strings with a dot as the decimal separator, so they do not follow
        ' the report's unit or number settings.
        s.Stringa = "16.9"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        c = New RelTabCella
        s = New RelTesto
        s.Stringa = "196"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        t.Inserisci(r)
        '
        r = New RelTabRiga
        '
        c = New RelTabCella
        s = New RelTesto
        s.Stringa = "Marmo"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        c = New RelTabCella
        s = New RelTesto
        s.Stringa = "54.5"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        c = New RelTabCella
        s = New RelTesto
        s.Stringa = "186"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        t.Inserisci(r)
        '
        r = New RelTabRiga
        '
        c = New RelTabCella
        s = New RelTesto
        s.Stringa = "Arenaria"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        c = New RelTabCella
        s = New RelTesto
        s.Stringa = "33.8"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        c = New RelTabCella
        s = New RelTesto
        s.Stringa = "138"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        t.Inserisci(r)
        '
        r = New RelTabRiga
        '
        c = New RelTabCella
        s = New RelTesto
        s.Stringa = "Argilloscisto"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        c = New RelTabCella
        s = New RelTesto
        s.Stringa = "47.9"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        c = New RelTabCella
        s = New RelTesto
        s.Stringa = "214"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        t.Inserisci(r)
        '
        r = New RelTabRiga
        '
        c = New RelTabCella
        s = New RelTesto
        s.Stringa = "Argillite"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        c = New RelTabCella
        s = New RelTesto
        s.Stringa = "3.4"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        c = New RelTabCella
        s = New RelTesto
        s.Stringa = "44.8"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        t.Inserisci(r)
        '
        r = New RelTabRiga
        '
        c = New RelTabCella
        s = New RelTesto
        s.Stringa = "Calcestruzzo"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        c = New RelTabCella
        s = New RelTesto
        s.Stringa = "13.8"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        c = New RelTabCella
        s = New RelTesto
        s.Stringa = "34.5"
        c.Inserisci(s)
        r.Inserisci(c)
        '
        t.Inserisci(r)
        '
        Return t
    End Function

    ''' <summary>
    ''' Selected when the class argument has the static type GeoClasseTerreno. The method is never
    ''' suitable for a soil class, whatever the installation mode.
    ''' </summary>
    Public Overloads Shared Function Indicato( _
                              ByVal ms As Geo.ModEsecPalo, _
                              ByVal ct As GeoClasseTerreno _
                          ) As Geo.MCalIndicazione
        Return Geo.MCalIndicazione.NonIndicato
    End Function

    Public Overloads Shared Function Indicato( _
                              ByVal ms As Geo.ModEsecPalo, _
                              ByVal ct As GeoClasseRoccia _
                          ) As Geo.MCalIndicazione
        ' The rating depends only on the installation mode; ct is not consulted. Driven and
        ' screwed piles are suitable, bored, continuous-flight-auger and micropiles call for
        ' caution, and any other mode is not suitable.
        Select Case ms
            '--------------------------------
            Case Geo.ModEsecPalo.Infisso, Geo.ModEsecPalo.Avvitato
                Return Geo.MCalIndicazione.Indicato
                '--------------------------------
            Case Geo.ModEsecPalo.Trivellato, Geo.ModEsecPalo.ElicaContinua
                Return Geo.MCalIndicazione.Cautela
                '--------------------------------
            Case Geo.ModEsecPalo.Micropalo
                Return Geo.MCalIndicazione.Cautela
                '--------------------------------
            Case Else
                Return Geo.MCalIndicazione.NonIndicato
                '--------------------------------
        End Select
    End Function


    '
    ' oggetto
    '
    Public Sub New()
        ' With these defaults the Suggerito mode gives a fraction of 0.2 + 0.3 * 0.5 = 0.35. The
        ' 0.3 is used only if the mode is later switched to Utente.
        Me.New(MetodoPlQu.Suggerito, 0.3, 0.5)
    End Sub

    ''' <summary>
    ''' Stores the values without checking them. Negative values are reported only when Controlla is
    ''' called.
    ''' </summary>
    Public Sub New( _
                   ByVal mpq As MetodoPlQu, _
                   ByVal mpq0 As Double, _
                   ByVal mpq1 As Double _
               )
        m_mpq = mpq
        m_mpq0 = mpq0
        m_mpq1 = mpq1
    End Sub

    ''' <summary>
    ''' Copies the base state first through the base copy constructor, then the three fields. Clone
    ''' relies on this constructor.
    ''' </summary>
    Public Sub New(ByVal m As GeoPaloMetQbRoccia)
        MyBase.New(DirectCast(m, GeoPaloMetQb))
        '
        m_mpq = m.m_mpq
        m_mpq0 = m.m_mpq0
        m_mpq1 = m.m_mpq1
    End Sub

    '
    ' proprieta'
    '
    <Serializable()> _
    Public Enum MetodoPlQu As Integer
        ''' <summary>
        ''' Utente uses m_mpq0 directly as the pl/qu ratio, and Suggerito derives it from m_mpq1.
        ''' The integer values are saved to XML as the "mpq" attribute, so renumbering them would
        ''' change how saved files are read.
        ''' </summary>
        Utente = 0
        Suggerito = 1
    End Enum
    Private m_mpq As MetodoPlQu
    Public Property MetPlQu() As MetodoPlQu
        Get
            Return m_mpq
        End Get
        Set(ByVal value As MetodoPlQu)
            m_mpq = value
        End Set
    End Property

    ''' <summary>
    ''' Ratio pl/qu used as is in Utente mode. For example, 0.4 turns a qu of 50 into a resistance
    ''' of 20 in the same units.
    ''' </summary>
    Private m_mpq0 As Double
    Public Property MetPlQu0Rapporto() As Double
        Get
            Return m_mpq0
        End Get
        Set(ByVal value As Double)
            m_mpq0 = value
        End Set
    End Property

    ''' <summary>
    ''' Position inside the 0.2–0.5 band used in Suggerito mode: 0 gives 0.2 and 1 gives 0.5. Values
    ''' outside 0–1 are not clamped, so 2 gives 0.8.
    ''' </summary>
    Private m_mpq1 As Double
    Public Property MetPlQu1Coef() As Double
        Get
            Return m_mpq1
        End Get
        Set(ByVal value As Double)
            m_mpq1 = value
        End Set
    End Property

    '
    ' metodi
    '
    Protected Overrides Function CalcolaPl( _
                                   ByVal dp As GeoDatiPalo, _
                                   ByVal ida As Integer, _
                                   ByVal fsic As GeoPalo.OpzCalcolo, _
                                   ByVal orel As GeoPalo.OpzRelazione, _
                                   ByVal eer As IErrAscoltatoreEsteso _
                               ) As Boolean
        ' Fills QbDati(ida) with one resistance for each qu value. The steps are: zero the array,
        ' check the data, handle liquefaction, choose the fraction, scale each qu, then write the
        ' report. It returns False only when the data check fails; the liquefaction case returns
        ' True with all values at zero.
        Dim i As Integer
        Dim ptplq As Double
        Dim qu() As Double
        Dim p1 As RelEParagrafo
        Dim j As Integer
        Dim pv As Double
        Dim oconum As UMis.OpzTesto
        Dim p2 As RelEParagrafo
        Dim k As Integer
        '
        ' inizializza a zero
        '
        For i = 0 To dp.Portate.QbDati(ida).CuNumero - 1
            ' Zeroing first means that every early exit below leaves zeros in the array rather
            ' than values from an earlier run.
            dp.Portate.QbDati(ida)(i) = 0
        Next
        '
        ' controllo dati sufficenti
        '
        If Not ControllaDatiPerQb(dp, ida, 5, orel, eer) Then Return False
        '
        ' calcola se ha subito liquefazione
        '
        If Not dp.QcMedLiqOk(dp.PaQcZInfQb0, dp.PaQcZInfQb1) Then
            ' When the average over the depth range PaQcZInfQb0–PaQcZInfQb1 fails the liquefaction
            ' check, the zeros set above are kept. The return value is still True, so the caller
            ' treats this as a completed calculation with null resistance.
            If orel IsNot Nothing Then
                p1 = New RelEParagrafo(orel.Relazione)
                p1.Inserisci("Il terreno è soggetto a liquefazione, si assume " & _
                             "pertanto resistenza nulla.")
            End If
            Return True
        End If
        '
        ' calcola percentuale per la pressione limite
        '
        ptplq = 0
        ' Worked example: in Suggerito mode with m_mpq1 = 0.5, ptplq is 0.35; in Utente mode with
        ' m_mpq0 = 0.3, ptplq is 0.3. Any other mode value, for example one read from XML, leaves
        ' ptplq at 0, so every resistance becomes 0.
        Select Case m_mpq
            Case MetodoPlQu.Utente
                ptplq = m_mpq0
            Case MetodoPlQu.Suggerito
                ptplq = 0.2 + 0.3 * m_mpq1
        End Select
        '
        ReDim qu(0 To dp.Portate.QbDati(ida).CuNumero - 1)
        '
        For i = 0 To dp.Portate.QbDati(ida).CuNumero - 1
            '-------------------------------------------------------------
            ' calcola qu
            '------------------------------------------------------------
            qu(i) = dp.QcMedTerQu(dp.PaQcZInfQb0, dp.PaQcZInfQb1, i)
            ' qu is averaged over the same depth range for each value index i. When the soil
            ' safety factor is active it is replaced by the corrected value before scaling, and
            ' the report then labels it with ",d" instead of ",k".
            If fsic.UsaFsTerreno Then
                qu(i) = fsic.FsTerreno.QuCorretto(qu(i))
            End If
            '-------------------------------------------------------------
            ' calcola portate
            '------------------------------------------------------------
            pv = ptplq * qu(i)
            '-------------------------------------------------------------
            ' salva
            '------------------------------------------------------------
            dp.Portate.QbDati(ida)(i) = pv
        Next
        '
        ' relazione di calcolo
        '
        If orel IsNot Nothing Then
            ' The single-value branch prints each number with its unit through the full options.
            ' The multi-value branch prints bare numbers with OpzioniNumero and the unit symbol
            ' once at the end with OpzioniSimbolo. The percentage is ptplq * 100 with one decimal,
            ' so 0.35 is shown as 35.0.
            oconum = UMis.OpzTesto.Predefinito
            '
            p2 = New RelEParagrafo(orel.Relazione)
            '
            p2.Inserisci(String.Format("La capacità portante limite è assunta pari al {0:N1}% " & _
                                       "della resistenza a compressione monoassiale della roccia. ", _
                                       ptplq * 100))
            ' With one value the sentence gives qu and the resistance inline; with more than one
            ' it lists all qu values and then all resistances.
            If dp.Portate.QbDati(ida).CuNumero = 1 Then
                p2.Inserisci("La resistenza a compressione monoassiale della roccia è q")
                p2.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
                If fsic.UsaFsTerreno Then
                    p2.Inserisci(",d", RelStileTes.RelPosTesto.Pedice)
                Else
                    p2.Inserisci(",k", RelStileTes.RelPosTesto.Pedice)
                End If
                p2.Inserisci(" = ")
                p2.Inserisci(qu(0), _
                             UMisConvenzioni.Tipologia.Tensioni, _
                             orel.UMConvenzioni, oconum)
                p2.Inserisci(". Il valore della capacità portante calcolato è " & _
                             "pari a ")
                p2.Inserisci(dp.Portate.QbDati(ida)(0), _
                             UMisConvenzioni.Tipologia.Tensioni, _
                             orel.UMConvenzioni, oconum)
                p2.Inserisci(".")
            Else
                p2.Inserisci(String.Format("La resistenza a compressione " & _
                                           "monoassiale della roccia è " & _
                                           "({0} valori) q", _
                                           dp.Portate.QbDati(ida).CuNumero))
                p2.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
                If fsic.UsaFsTerreno Then
                    p2.Inserisci(",d", RelStileTes.RelPosTesto.Pedice)
                Else
                    p2.Inserisci(",k", RelStileTes.RelPosTesto.Pedice)
                End If
                p2.Inserisci(" = ")
                ' Commas go before every value except the first, followed by a single space and
                ' the unit symbol.
                For j = 0 To dp.Portate.QbDati(ida).CuNumero - 1
                    If j > 0 Then
                        p2.Inserisci(", ")
                    End If
                    p2.Inserisci(qu(j), _
                                 UMisConvenzioni.Tipologia.Tensioni, _
                                 orel.UMConvenzioni, oconum.OpzioniNumero)
                Next
                p2.Inserisci(" ")
                p2.Inserisci(UMisConvenzioni.Tipologia.Tensioni, _
                             orel.UMConvenzioni, oconum.OpzioniSimbolo)
                p2.Inserisci(".")
                p2.Inserisci("I valori di capacità portante calcolati sono: ")
                ' Reads the resistances back from QbDati rather than recomputing them, so the
                ' report shows exactly what was stored.
                For k = 0 To dp.Portate.QbDati(ida).CuNumero - 1
                    If k > 0 Then
                        p2.Inserisci(", ")
                    End If
                    p2.Inserisci(dp.Portate.QbDati(ida)(k), _
                                 UMisConvenzioni.Tipologia.Tensioni, _
                                 orel.UMConvenzioni, oconum.OpzioniNumero)
                Next
                p2.Inserisci(" ")
                p2.Inserisci(UMisConvenzioni.Tipologia.Tensioni, _
                             orel.UMConvenzioni, oconum.OpzioniSimbolo)
                p2.Inserisci(".")
            End If
        End If
        '
        Return True
    End Function

    Public Overrides Function CalcolaQb( _
                                  ByVal dp As GeoDatiPalo, _
                                  ByVal fsic As GeoPalo.OpzCalcolo, _
                                  ByVal orel As GeoPalo.OpzRelazione, _
                                  ByVal eer As IErrAscoltatoreEsteso _
                              ) As Boolean
        ' The three base steps must run in this order: the index returned by the first step
        ' selects the data that steps two and three work on. A negative index, or a False from
        ' either later step, stops the sequence and returns False.
        Dim ida As Integer
        '-------------------------------------------
        ' calcola Qb resistenza unita' area base 1
        '-------------------------------------------
        ida = CalcolaQbConAreaBase1(dp, Geo.MCalPaloQb.Roccia, 5, _
                                    fsic, orel, eer)
        If ida < 0 Then
            Return False
        End If
        '----------------------------------------
        ' calcola Qb resistenza unita' area 2
        '----------------------------------------
        If Not CalcolaQbConAreaBase2(dp, ida, fsic, orel, eer) Then
            Return False
        End If
        '---------------------
        ' calcola Qb
        '---------------------
        If Not CalcolaQbConAreaBase3(dp, ida, fsic, orel, eer) Then
            Return False
        End If
        '
        Return True
    End Function


    Protected Overrides Function CalcolaPlaac( _
                                     ByVal dp As GeoDatiPalo, _
                                     ByVal ida As Integer, _
                                     ByVal iaac As Integer, _
                                     ByVal fsic As GeoPalo.OpzCalcolo, _
                                     ByVal orel As GeoPalo.OpzRelazione, _
                                     ByVal eer As IErrAscoltatoreEsteso _
                                 ) As Boolean
        ' Works like CalcolaPl but for bulb iaac: it writes into QaacDati(iaac, ida) and averages
        ' over the depth range QaacQcQb0(iaac)–QaacQcQb1(iaac). It also adds an interference check
        ' before the liquefaction check.
        Dim i As Integer
        Dim ptplq As Double
        Dim qu() As Double
        Dim p2 As RelEParagrafo
        Dim p1 As RelEParagrafo
        Dim j As Integer
        Dim pv As Double
        Dim oconum As UMis.OpzTesto
        Dim p3 As RelEParagrafo
        Dim k As Integer
        '
        ' inizializza a zero
        '
        For i = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
            ' Zeroing first keeps the array at zero on every early exit below.
            dp.Portate.QaacDati(iaac, ida)(i) = 0
        Next
        '
        ' controllo dati sufficenti
        '
        If Not ControllaDatiPerQaac(dp, ida, iaac, 5, orel, eer) Then Return False
        '
        ' controlla se interferisce
        '
        If Not dp.QaacEf(iaac) Then
            ' When QaacEf is False for this bulb, the resistance stays at zero and the method
            ' returns True. This check runs before the liquefaction test, so only one of the two
            ' messages can appear.
            If orel IsNot Nothing Then
                p2 = New RelEParagrafo(orel.Relazione)
                p2.Inserisci("Il bulbo interferisce con uno inferiore, si assume " & _
                             "pertanto resistenza nulla.")
            End If
            Return True
        End If
        '
        ' calcola se ha subito liquefazione
        '
        If Not dp.QcMedLiqOk(dp.QaacQcQb0(iaac), dp.QaacQcQb1(iaac)) Then
            ' The liquefaction test uses this bulb's depth range, not the range of the pile base.
            If orel IsNot Nothing Then
                p1 = New RelEParagrafo(orel.Relazione)
                p1.Inserisci("Il terreno è soggetto a liquefazione, si assume " & _
                             "pertanto resistenza nulla.")
            End If
            Return True
        End If
        '
        ' calcola percentuale per la pressione limite
        '
        ptplq = 0
        ' The same fraction rule as CalcolaPl; the two copies must be kept in step or the base and
        ' bulb results will differ.
        Select Case m_mpq
            Case MetodoPlQu.Utente
                ptplq = m_mpq0
            Case MetodoPlQu.Suggerito
                ptplq = 0.2 + 0.3 * m_mpq1
        End Select
        '
        ReDim qu(0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1)
        '
        For i = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
            '-------------------------------------------------------------
            ' calcola qu
            '------------------------------------------------------------
            qu(i) = dp.QcMedTerQu(dp.QaacQcQb0(iaac), dp.QaacQcQb1(iaac), i)
            ' The safety-factor correction is applied per value before scaling, as in CalcolaPl.
            If fsic.UsaFsTerreno Then
                qu(i) = fsic.FsTerreno.QuCorretto(qu(i))
            End If
            '-------------------------------------------------------------
            ' calcola portate
            '------------------------------------------------------------
            pv = ptplq * qu(i)
            '-------------------------------------------------------------
            ' salva
            '------------------------------------------------------------
            dp.Portate.QaacDati(iaac, ida)(i) = pv
        Next
        '
        ' relazione di calcolo
        '
        If orel IsNot Nothing Then
            oconum = UMis.OpzTesto.Predefinito
            '
            p3 = New RelEParagrafo(orel.Relazione)
            '
            p3.Inserisci(String.Format("La capacità portante limite è assunta pari al {0:N1}% " & _
                                       "della resistenza a compressione monoassiale della roccia. ", _
                                       ptplq * 100))
            ' The report layout is the same as in CalcolaPl, with the values read from
            ' QaacDati(iaac, ida).
            If dp.Portate.QaacDati(iaac, ida).CuNumero = 1 Then
                p3.Inserisci("La resistenza a compressione monoassiale della roccia è q")
                p3.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
                If fsic.UsaFsTerreno Then
                    p3.Inserisci(",d", RelStileTes.RelPosTesto.Pedice)
                Else
                    p3.Inserisci(",k", RelStileTes.RelPosTesto.Pedice)
                End If
                p3.Inserisci(" = ")
                p3.Inserisci(qu(0), _
                             UMisConvenzioni.Tipologia.Tensioni, _
                             orel.UMConvenzioni, oconum)
                p3.Inserisci(". Il valore della capacità portante calcolato è " & _
                             "pari a ")
                p3.Inserisci(dp.Portate.QaacDati(iaac, ida)(0), _
                             UMisConvenzioni.Tipologia.Tensioni, _
                             orel.UMConvenzioni, oconum)
                p3.Inserisci(".")
            Else
                p3.Inserisci(String.Format("La resistenza a compressione " & _
                                           "monoassiale della roccia è " & _
                                           "({0} valori) q", _
                                           dp.Portate.QaacDati(iaac, ida).CuNumero))
                p3.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
                If fsic.UsaFsTerreno Then
                    p3.Inserisci(",d", RelStileTes.RelPosTesto.Pedice)
                Else
                    p3.Inserisci(",k", RelStileTes.RelPosTesto.Pedice)
                End If
                p3.Inserisci(" = ")
                ' The qu list uses bare numbers separated by commas, with the unit symbol added
                ' once after the loop.
                For j = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
                    If j > 0 Then
                        p3.Inserisci(", ")
                    End If
                    p3.Inserisci(qu(j), _
                                 UMisConvenzioni.Tipologia.Tensioni, _
                                 orel.UMConvenzioni, oconum.OpzioniNumero)
                Next
                p3.Inserisci(" ")
                p3.Inserisci(UMisConvenzioni.Tipologia.Tensioni, _
                             orel.UMConvenzioni, oconum.OpzioniSimbolo)
                p3.Inserisci(".")
                p3.Inserisci("I valori di capacità portante calcolati sono: ")
                ' The resistances are listed from the stored array in the same format.
                For k = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
                    If k > 0 Then
                        p3.Inserisci(", ")
                    End If
                    p3.Inserisci(dp.Portate.QaacDati(iaac, ida)(k), _
                                 UMisConvenzioni.Tipologia.Tensioni, _
                                 orel.UMConvenzioni, oconum.OpzioniNumero)
                Next
                p3.Inserisci(" ")
                p3.Inserisci(UMisConvenzioni.Tipologia.Tensioni, _
                             orel.UMConvenzioni, oconum.OpzioniSimbolo)
                p3.Inserisci(".")
            End If
        End If
        '
        Return True
    End Function

    Public Overrides Function CalcolaQaac( _
                                  ByVal dp As GeoDatiPalo, _
                                  ByVal iaac As Integer, _
                                  ByVal fsic As GeoPalo.OpzCalcolo, _
                                  ByVal orel As GeoPalo.OpzRelazione, _
                                  ByVal eer As IErrAscoltatoreEsteso _
                              ) As Boolean
        ' Runs the same three-step sequence as CalcolaQb, but for bulb iaac; the index from the
        ' first step feeds the other two.
        Dim ida As Integer
        '-------------------------------------------
        ' calcola Qb resistenza unita' area base 1
        '-------------------------------------------
        ida = CalcolaQaacConAreaBase1(dp, iaac, Geo.MCalPaloQb.Roccia, _
                                      5, fsic, orel, eer)
        If ida < 0 Then
            Return False
        End If
        '----------------------------------------
        ' calcola Qb resistenza unita' area 2
        '----------------------------------------
        If Not CalcolaQaacConAreaBase2(dp, iaac, ida, fsic, orel, eer) Then
            Return False
        End If
        '---------------------
        ' calcola Qb
        '---------------------
        If Not CalcolaQaacConAreaBase3(dp, iaac, ida, fsic, orel, eer) Then
            Return False
        End If
        '
        Return True
    End Function

    Public Overrides Function Indicato( _
                                  ByVal dp As GeoDatiPalo, _
                                  ByVal ist As Integer, _
                                  ByVal cdd As Boolean, _
                                  ByVal rl As IRelInsElementi _
                              ) As Geo.MCalIndicazione
        ' Writes the method name into rl first, then checks layer ist. A missing layer or a
        ' non-rock layer adds an error and returns NonIndicato. Otherwise the rating from the
        ' shared overload is written, and when cdd is True the layer must also have at least one
        ' qu value.
        Dim t As GeoTerreno
        Dim i As Geo.MCalIndicazione

        Call GeoPalo.AggiungiTestoRelMetodo(Nome(True), rl)

        t = dp.StTerreno(ist)
        If t Is Nothing Then
            ' The layer is reported as ist + 1, so the user sees layers numbered from 1.
            Call GeoPalo.AggiungiTestoRelErrore( _
                           String.Format("Terreno non definito per " & _
                                         "lo strato {0}.", _
                                         ist + 1), rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If
        If t.Tipo <> Geo.TipoTerreno.Roccia Then
            Call GeoPalo.AggiungiTestoRelErrore( _
                      "Metodo applicabile solo alle rocce.", rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If

        ' Because t.ClasseRoccia is passed, overload resolution picks the rock overload, which
        ' rates by the pile's installation mode.
        i = Indicato(dp.Palo.Tipo, t.ClasseRoccia)
        Call GeoPalo.AggiungiTestoRelIdoneita(i, rl)
        ' The rating is written before this check, so the report can show a rating followed by an
        ' error that turns the result into NonIndicato.
        If cdd Then
            If t.QuNumero <= 0 Then
                Call GeoPalo.AggiungiTestoRelErrore( _
                      "Non sono definiti valori di resistenza a compressione " & _
                      "monoassiale.", rl)
                Return Geo.MCalIndicazione.NonIndicato
            End If
        End If
        Return i
    End Function

    Public Overrides Sub Imposta( _
                             ByVal dp As GeoDatiPalo, _
                             ByVal ist As Integer, _
                             ByVal liv As Util.Scala5Valori _
                         )
        ' Switches to Suggerito mode and sets both parameters from liv. m_mpq0 uses the bounds
        ' 0.2–0.5 and m_mpq1 uses 0–1, so the Suggerito fraction 0.2 + 0.3 * m_mpq1 stays inside
        ' the same 0.2–0.5 band.
        m_mpq = MetodoPlQu.Suggerito
        m_mpq0 = Util.CalcolaLivello(0.2, 0.5, liv)
        m_mpq1 = Util.CalcolaLivello(0.0, 1.0, liv)
    End Sub

    Public Overrides Function Nome(ByVal ns As Boolean) As String
        ' With ns True the result is the bare name "Roccia"; otherwise the name is quoted inside a
        ' "Metodo" sentence.
        If ns Then
            Return Nome()
        End If
        Return String.Format("Metodo ""{0}"".", Nome())
    End Function

    Public Overrides Function Descrizione(ByVal ino As Boolean) As String
        ' With ino True the name is put in front of the short description.
        If ino Then
            Return "Metodo " & Nome() & ". " & Descrizione()
        End If
        Return Descrizione()
    End Function

    Public Overrides Function Controlla( _
                                  ByVal aee As IErrAscoltatoreEsteso _
                              ) As Integer
        ' Returns how many errors this call added, found by comparing aee.NumeroErrori before and
        ' after. Only negative values are reported, so a ratio above 1 passes.
        Dim ei As Integer
        '
        ei = aee.NumeroErrori
        '
        If m_mpq0 < 0 Then
            Call GeoPalo.SegnalaErroreRelMsg(Nome(True), "rapporto pl/qu specificato " & _
                                             "dall'utente negativo", _
                                             Nothing, aee)
        End If
        If m_mpq1 < 0 Then
            Call GeoPalo.SegnalaErroreRelMsg(Nome(True), "rapporto pl/qu in intervallo " & _
                                             "rispetto ai limiti suggeriti negativo", _
                                             Nothing, aee)
        End If
        '
        Return (aee.NumeroErrori - ei)
    End Function

    Public Overrides Function Clone() As GeoPaloMetQb
        ' Copies through the copy constructor, so the base state is duplicated as well.
        Return New GeoPaloMetQbRoccia(Me)
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' The base comparison runs first, and then the type is checked so that the DirectCast
        ' below cannot fail.
        If Not MyBase.Equals(obj) Then Return False
        If obj Is Nothing Then Return False
        If Not TypeOf (obj) Is GeoPaloMetQbRoccia Then Return False
        '
        Dim pobj As GeoPaloMetQbRoccia = DirectCast(obj, GeoPaloMetQbRoccia)
        '
        If m_mpq <> pobj.m_mpq Then Return False
        ' The Double fields are compared exactly, so values that differ only by rounding, for
        ' example after a text round trip, count as different.
        If m_mpq0 <> pobj.m_mpq0 Then Return False
        If m_mpq1 <> pobj.m_mpq1 Then Return False
        '
        Return True
    End Function

    Public Overloads Shared Operator =( _
                                    ByVal a As GeoPaloMetQbRoccia, _
                                    ByVal b As GeoPaloMetQbRoccia _
                                ) As Boolean
        ' A Nothing left operand gives True only when b is also Nothing.
        If a Is Nothing Then Return b Is Nothing
        ' When a is not Nothing, Equals handles a Nothing b by returning False.
        Return a.Equals(b)
    End Operator

    Public Overloads Shared Operator <>( _
                                    ByVal a As GeoPaloMetQbRoccia, _
                                    ByVal b As GeoPaloMetQbRoccia _
                                ) As Boolean
        ' Defined through = so that the two operators always give opposite results.
        Return Not (a = b)
    End Operator

    Public Overrides Sub ConvertiInXml( _
                             ByVal wrt As System.Xml.XmlWriter, _
                             ByVal ns_uri As String _
                         )
        ' Writes "versione" before the other attributes because ConvertiDaXml requires it to be
        ' the first attribute. The base content is nested inside this element, before the end tag.
        wrt.WriteStartElement("GeoPaloMetQbRoccia", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' The mode is stored as its integer value and the Doubles through XmlConvert, so the text
        ' does not depend on the current culture.
        wrt.WriteAttributeString("mpq", ns_uri, Xml.XmlConvert.ToString(CInt(m_mpq)))
        wrt.WriteAttributeString("mpq0", ns_uri, Xml.XmlConvert.ToString(m_mpq0))
        wrt.WriteAttributeString("mpq1", ns_uri, Xml.XmlConvert.ToString(m_mpq1))
        MyBase.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()
    End Sub

    Public Overrides Sub ConvertiDaXml( _
                             ByVal rdr As System.Xml.XmlReader, _
                             ByVal ns_uri As String _
                         )
        ' The reader must be positioned on this element, and "versione" must be its first
        ' attribute with the value "1.0". Other attributes are matched by name: unknown ones are
        ' ignored and missing ones leave the current field values unchanged.
        Dim vers As String
        Dim i0 As Integer

        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse _
           rdr.LocalName <> "GeoPaloMetQbRoccia" Then
            Throw New ErrXmlConvNomeElementoException("GeoPaloMetQbRoccia", rdr.LocalName)
        End If
        '
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQbRoccia", "versione")
        End If
        vers = rdr.Value
        Select Case vers
            Case "1.0"
            Case Else
                Throw New ErrXmlConvVersioneException("GeoPaloMetQbRoccia", rdr.Value)
        End Select
        '
        While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                '-------------------------------------------------
                Case "mpq"
                    ' Any integer is accepted and cast to the enum. A value other than 0 or 1
                    ' makes the fraction 0 in the calculations.
                    m_mpq = CType(Xml.XmlConvert.ToInt32(rdr.Value), MetodoPlQu)
                    '-------------------------------------------------
                Case "mpq0"
                    m_mpq0 = Xml.XmlConvert.ToDouble(rdr.Value)
                    '-------------------------------------------------
                Case "mpq1"
                    m_mpq1 = Xml.XmlConvert.ToDouble(rdr.Value)
                    '-------------------------------------------------
            End Select
        End While
        ' Moves back from the attributes to the element, and records its depth so the loop below
        ' stays inside it.
        rdr.MoveToElement()
        i0 = rdr.Depth
        rdr.Read()
        ' Skips non-element nodes such as whitespace until the first child element, which is
        ' handed to the base class. If there is no child element, the loop ends at this element's
        ' end.
        While rdr.Depth > i0
            If rdr.NodeType = Xml.XmlNodeType.Element Then
                MyBase.ConvertiDaXml(rdr, ns_uri)
                Call XmlEsciDaElemento(rdr, i0)
                ' Only the first child element is read. XmlEsciDaElemento is given the recorded
                ' depth i0 before returning.
                Return
            End If
            rdr.Read()
        End While
    End Sub

    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' A null or empty prefix gives the bare name; otherwise the result is
        ' "prefix:GeoPaloMetQbRoccia". The name matches the one written by ConvertiInXml.
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "GeoPaloMetQbRoccia"
        End If
        Return ns_prefix & ":GeoPaloMetQbRoccia"
    End Function
End Class
