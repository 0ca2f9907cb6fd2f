Imports MideVan.Geo
Imports MideVan.GeoPalo


''' <summary>
''' Metodo di calcolo Qs per strati di terreno rocciosi
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public NotInheritable Class GeoPaloMetQsRoccia
    Inherits GeoPaloMetQs

    ''' <summary>
    ''' Metodo di calcolo dello stato limite di resistenza della malta da iniezione per pali trivellati
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public Enum MetodoFsMalta
        ''' <summary>
        ''' Trascura lo stato limite della malta
        ''' </summary>
        ''' <remarks></remarks>
        Trascura = 0
        ''' <summary>
        ''' Calcola come rapporto tra qu e RcFcd
        ''' </summary>
        ''' <remarks></remarks>
        ClsFcd = 1
    End Enum

    ''' <summary>
    ''' Metodo di calcolo dello stato limite di resistenza della roccia fratturata
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    Public Enum MetodoFsRocFra
        ''' <summary>
        ''' Considera lo strato roccioso fratturato come una roccia normale
        ''' </summary>
        ''' <remarks></remarks>
        ComeRocciaNormale = 0
        ''' <summary>
        ''' Assume un fs specifico inserito dall'utente
        ''' </summary>
        ''' <remarks></remarks>
        Utente = 1
        ''' <summary>
        ''' Assume un fs intermedio
        ''' </summary>
        ''' <remarks></remarks>
        Suggerito = 2
    End Enum

    ''' <summary>
    ''' Each field matches a constructor parameter. All are saved to XML and compared in Equals.
    ''' </summary>
    Private m_rfq As Double
    Private m_mfm As MetodoFsMalta
    ''' <summary>
    ''' m_mfm1r and m_mfm1f act only through their product, and only when m_mfm is ClsFcd.
    ''' </summary>
    Private m_mfm1r As Double
    Private m_mfm1f As Double
    Private m_mrf As MetodoFsRocFra
    ''' <summary>
    ''' m_mrf1 is read only with Utente. m_mrf2 is read only with Suggerito and must stay in [0, 1].
    ''' </summary>
    Private m_mrf1 As Double
    Private m_mrf2 As Double

    ''' <summary>
    ''' Nome del metodo di calcolo
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function Nome() As String
        Return "Roccia"
    End Function

    ''' <summary>
    ''' Descrizione del metodo da riportare nella relazione
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function Descrizione() As String
        Return "Correlazione empirica per roccia. Questo metodo e' applicabile a strati rocciosi, per pali che vi siano incastrati."
    End Function

    ''' <summary>
    ''' Inserisce nella relazione specificata una sezione con la descrizione del metodo
    ''' </summary>
    ''' <param name="rl">Il generatore della relazione da inserire</param>
    ''' <remarks></remarks>
    Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)
        Dim par1 As New RelEParagrafo(rl)
        par1.Inserisci( _
                "Secondo Thorne (1977), nel caso di pali incastrati o infissi in roccia (previa asportazione di tutto il terreno rimaneggiato dalla zona di incastro) " & _
                "è possibile ammettere che parte del carico venga ceduto al terreno lungo il fusto. " & _
                "L'attrito limite è assunto pari ad una frazione della resistenza a compressione monoassiale della roccia, ma in molti casi il fattore " & _
                "determinante è invece rappresentato dalla resistenza del calcestruzzo costituente il palo. Il valore indicativo della resistenza a compressione " & _
                "monoassiale può essere tratto dal seguente compendio di proprietà tipiche delle rocce (Peck, 1969):")
        ' The table is added between the two paragraphs. The second paragraph is created after it,
        ' so the report reads text, table, text.
        Dim tab1 As RelETabella = RelTabella()
        rl.Aggiungi(tab1)
        par1 = New RelEParagrafo(rl)
        par1.Inserisci("Nel caso di rocce notevolmente fratturate, è più ragionevole ricorrere a valori di attrito limite compresi fra " & _
                       "75 e 150 kPa.")
    End Sub

    ''' <summary>
    ''' Crea una tabella con valori di riferimento
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function RelTabella() As RelETabella
        Dim tab As New RelETabella
        Dim rg As RelTabRiga
        Dim cl As RelTabCella
        Dim ts As RelTesto
        rg = New RelTabRiga
        'Colonna 1
        cl = New RelTabCella
        cl.StileCrea()
        ' Header cells are shaded light grey; data rows keep the default style.
        cl.Stile.SfoColore = System.Drawing.Color.LightGray
        ts = New RelTesto
        ts.Stringa = "Roccia"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        'Colonna 2
        cl = New RelTabCella
        cl.StileCrea()
        cl.Stile.SfoColore = System.Drawing.Color.LightGray
        ts = New RelTesto
        ts.Stringa = "q"
        cl.Inserisci(ts)
        ' qu is built from three text runs so that the u can be set as a subscript.
        ts = New RelTesto
        ts.Stringa = "u"
        ts.StileCrea()
        ts.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        cl.Inserisci(ts)
        ts = New RelTesto
        ts.Stringa = " min. [MPa]"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        'Colonna 3
        cl = New RelTabCella
        cl.StileCrea()
        cl.Stile.SfoColore = System.Drawing.Color.LightGray
        ts = New RelTesto
        ts.Stringa = "q"
        cl.Inserisci(ts)
        ts = New RelTesto
        ts.Stringa = "u"
        ts.StileCrea()
        ts.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        cl.Inserisci(ts)
        ts = New RelTesto
        ts.Stringa = " max. [MPa]"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        tab.Inserisci(rg)
        rg = New RelTabRiga
        cl = New RelTabCella
        ts = New RelTesto
        ts.Stringa = "Basalto"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        cl = New RelTabCella
        ts = New RelTesto
        ' Values are plain strings, shown as written with no unit conversion. The unit is fixed as
        ' MPa in the header.
        ts.Stringa = "199"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        cl = New RelTabCella
        ts = New RelTesto
        ts.Stringa = "462"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        tab.Inserisci(rg)
        rg = New RelTabRiga
        cl = New RelTabCella
        ts = New RelTesto
        ts.Stringa = "Granito"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        cl = New RelTabCella
        ts = New RelTesto
        ts.Stringa = "69"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        cl = New RelTabCella
        ts = New RelTesto
        ts.Stringa = "267"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        tab.Inserisci(rg)
        rg = New RelTabRiga
        cl = New RelTabCella
        ts = New RelTesto
        ts.Stringa = "Quarzite"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        cl = New RelTabCella
        ts = New RelTesto
        ts.Stringa = "110"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        cl = New RelTabCella
        ts = New RelTesto
        ts.Stringa = "309"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        tab.Inserisci(rg)
        rg = New RelTabRiga
        cl = New RelTabCella
        ts = New RelTesto
        ts.Stringa = "Calcare"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        cl = New RelTabCella
        ts = New RelTesto
        ts.Stringa = "16.9"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        cl = New RelTabCella
        ts = New RelTesto
        ts.Stringa = "196"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        tab.Inserisci(rg)
        rg = New RelTabRiga
        cl = New RelTabCella
        ts = New RelTesto
        ts.Stringa = "Marmo"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        cl = New RelTabCella
        ts = New RelTesto
        ts.Stringa = "54.5"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        cl = New RelTabCella
        ts = New RelTesto
        ts.Stringa = "186"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        tab.Inserisci(rg)
        rg = New RelTabRiga
        cl = New RelTabCella
        ts = New RelTesto
        ts.Stringa = "Arenaria"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        cl = New RelTabCella
        ts = New RelTesto
        ts.Stringa = "33.8"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        cl = New RelTabCella
        ts = New RelTesto
        ts.Stringa = "138"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        tab.Inserisci(rg)
        rg = New RelTabRiga
        cl = New RelTabCella
        ts = New RelTesto
        ts.Stringa = "Argilloscisto"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        cl = New RelTabCella
        ts = New RelTesto
        ts.Stringa = "47.9"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        cl = New RelTabCella
        ts = New RelTesto
        ts.Stringa = "214"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        tab.Inserisci(rg)
        rg = New RelTabRiga
        cl = New RelTabCella
        ts = New RelTesto
        ts.Stringa = "Argillite"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        cl = New RelTabCella
        ts = New RelTesto
        ts.Stringa = "3.4"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        cl = New RelTabCella
        ts = New RelTesto
        ts.Stringa = "44.8"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        tab.Inserisci(rg)
        rg = New RelTabRiga
        cl = New RelTabCella
        ts = New RelTesto
        ts.Stringa = "Calcestruzzo"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        cl = New RelTabCella
        ts = New RelTesto
        ts.Stringa = "13.8"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        cl = New RelTabCella
        ts = New RelTesto
        ts.Stringa = "34.5"
        cl.Inserisci(ts)
        rg.Inserisci(cl)
        tab.Inserisci(rg)
        Return tab
    End Function

    ''' <summary>
    ''' Indica se un metodo e' indicato per i dati parametri del terreno
    ''' </summary>
    ''' <param name="ms">Modo di esecuzione del palo</param>
    ''' <param name="ct">Classe di terreno</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function Indicato(ms As ModEsecPalo, ct As GeoClasseTerreno) As MCalIndicazione
        ' Non-rock soil classes are never suitable for this method.
        Return MCalIndicazione.NonIndicato
    End Function

    ''' <summary>
    ''' Indica se il metodo e' indicato per strati rocciosi
    ''' </summary>
    ''' <param name="ms">Modo di esecuzione del palo</param>
    ''' <param name="ct">Classe di roccia</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function Indicato(ms As ModEsecPalo, ct As GeoClasseRoccia) As MCalIndicazione
        ' Only the execution mode is examined. ct is not read, so every rock class gets the same
        ' rating.
        Select Case ms
            Case ModEsecPalo.Infisso, ModEsecPalo.Avvitato
                Return MCalIndicazione.Indicato
            Case ModEsecPalo.Trivellato, ModEsecPalo.ElicaContinua
                Return MCalIndicazione.Cautela
            Case ModEsecPalo.Micropalo
                Return MCalIndicazione.Cautela
            Case Else
                Return MCalIndicazione.NonIndicato
        End Select
    End Function

    ''' <summary>
    ''' Inizializza un nuovo oggetto utilizzando valori di default
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Defaults: fs is 5% of qu, capped at 0.05 * 130 = 6.5 by ClsFcd. Fractured rock uses
        ' Suggerito with coefficient 0.5, giving 1.0. The user fs of 1 applies only if MetFsRocFra
        ' is set to Utente.
        Me.New(0.05, MetodoFsMalta.ClsFcd, 0.05, 130, MetodoFsRocFra.Suggerito, 1, 0.5)
    End Sub

    ''' <summary>
    ''' Inizializza un nuovo oggetto utilizzando valori specifici
    ''' </summary>
    ''' <param name="rfq">Rapporto tra attrito laterale e resistenza a compressione monoassiale della roccia</param>
    ''' <param name="mfm">Metodo di calcolo dello stato limite di resistenza della malta</param>
    ''' <param name="mfm1r">Rapporto tra qu e fcd per il metodo ClsFcd</param>
    ''' <param name="mfm1f">Valore fcd per il metodo ClsFcd</param>
    ''' <param name="mrf">Metodo di calcolo per la roccia fratturata</param>
    ''' <param name="mrf1">Fs specificato dall'utente</param>
    ''' <param name="mrf2">Fs suggerito</param>
    ''' <remarks></remarks>
    Public Sub New( _
                rfq As Double, _
                mfm As MetodoFsMalta, mfm1r As Double, mfm1f As Double, _
                mrf As MetodoFsRocFra, mrf1 As Double, mrf2 As Double)
        m_rfq = rfq
        m_mfm = mfm
        m_mfm1r = mfm1r
        m_mfm1f = mfm1f
        m_mrf = mrf
        m_mrf1 = mrf1
        m_mrf2 = mrf2
    End Sub
    ''' <summary>
    ''' Inizializza un nuovo oggetto copiando altro oggetto
    ''' </summary>
    ''' <param name="m">L'oggetto da copiare. Deve essere un GeoPaloMetQsRoccia</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal m As GeoPaloMetQsRoccia)
        ' The base constructor copies the base state. The fields here are all doubles or enums, so
        ' the copy shares no references with m.
        MyBase.New(m)
        m_rfq = m.m_rfq
        m_mfm = m.m_mfm
        m_mfm1r = m.m_mfm1r
        m_mfm1f = m.m_mfm1f
        m_mrf = m.m_mrf
        m_mrf1 = m.m_mrf1
        m_mrf2 = m.m_mrf2
    End Sub

    ''' <summary>
    ''' Ottiene o imposta il rapporto tra l'attrito laterale fs e la resistenza a compressione
    ''' monoassiale della roccia qu, fs = qu * rfq
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property RapportoFsQu() As Double
        Get
            Return m_rfq
        End Get
        Set(ByVal value As Double)
            m_rfq = value
        End Set
    End Property

    ''' <summary>
    ''' Ottiene o imposta il metodo da utilizzare per calcolare lo stato limite di resistenza della malta da iniezione
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MetFsMalta() As MetodoFsMalta
        Get
            Return m_mfm
        End Get
        Set(ByVal value As MetodoFsMalta)
            m_mfm = value
        End Set
    End Property

    ''' <summary>
    ''' Ottiene o imposta il rapporto tra l'attrito limite e la resistenza del cls, per il metodo ClsFcd
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MetFsMalta1Rapporto() As Double
        Get
            Return m_mfm1r
        End Get
        Set(ByVal value As Double)
            m_mfm1r = value
        End Set
    End Property

    ''' <summary>
    ''' Ottiene o imposta la resistenza di calcolo del cls, per il metodo ClsFcd
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MetFsMalta1ClsFcd() As Double
        Get
            Return m_mfm1f
        End Get
        Set(ByVal value As Double)
            m_mfm1f = value
        End Set
    End Property

    ''' <summary>
    ''' Ottiene o imposta il metodo per calcolare l'attrito laterale per le rocce fratturate
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MetFsRocFra() As MetodoFsRocFra
        Get
            Return m_mrf
        End Get
        Set(ByVal value As MetodoFsRocFra)
            m_mrf = value
        End Set
    End Property

    ''' <summary>
    ''' Ottiene o imposta il valore dell'attrito laterale corrispondente al metodo Utente
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MetFsRocFra1Fs() As Double
        Get
            Return m_mrf1
        End Get
        Set(ByVal value As Double)
            m_mrf1 = value
        End Set
    End Property

    ''' <summary>
    ''' Ottiene o imposta il coeff. compreso fra 0 e 1 per interpolare a partire da fs = 0.75 per
    ''' il metodo Suggerito
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MetFsRocFra2Coef() As Double
        Get
            Return m_mrf2
        End Get
        Set(ByVal value As Double)
            m_mrf2 = value
        End Set
    End Property

    ''' <summary>
    ''' Esegue per conto di CalcolaQs il calcolo se lo strato e' definito come roccia normale
    ''' </summary>
    ''' <param name="dp"></param>
    ''' <param name="ida"></param>
    ''' <param name="iqc"></param>
    ''' <param name="fsic"></param>
    ''' <param name="rel"></param>
    ''' <param name="eer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CalcolaFsNor(dp As GeoDatiPalo, _
                             ida As Integer, iqc As Integer, _
                             fsic As GeoPalo.OpzCalcolo, _
                             rel As GeoPalo.OpzRelazione, eer As IErrAscoltatoreEsteso) As Boolean
        ' The array holds CuNumero values, since the upper bound is CuNumero - 1. With CuNumero =
        ' 0 it is empty, nothing is stored, and the report takes the multi-value branch with an
        ' empty list. dp.QcStrato(iqc).Qu must hold at least CuNumero entries.
        Dim qu(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1) As Double
        Dim max As Double
        Dim fs As Double, fst As Double
        For i As Integer = 0 To qu.Length - 1
            qu(i) = dp.QcStrato(iqc).Qu(i)
            ' qu is replaced by its corrected value, so the stored fs and the report both use it.
            ' The report marks this case with subscript d instead of k.
            If fsic.UsaFsTerreno Then qu(i) = fsic.FsTerreno.QuCorretto(qu(i))
            ' Each value gives fs = rfq * qu. Under ClsFcd it is capped by mfm1r * mfm1f. With the
            ' defaults and qu = 50: 0.05 * 50 = 2.5 against the cap 0.05 * 130 = 6.5, so fs = 2.5.
            ' With qu = 200 the cap wins at 6.5.
            max = m_rfq * qu(i)
            If m_mfm = MetodoFsMalta.ClsFcd Then
                max = Math.Min(max, m_mfm1r * m_mfm1f)
            End If
            fs = max
            ' Tension friction is the compression value scaled by QsCoeffTraz. It is computed
            ' after the cap, so it inherits the cap.
            fst = fs * fsic.QsCoeffTraz
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(i, iqc) = fs
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(i, iqc) = fst
        Next
        ' Report text is built only when report options are given. The stored values do not depend
        ' on it.
        If Not rel Is Nothing Then
            Dim oft As UMis.OpzTesto = UMis.OpzTesto.Predefinito
            Dim rp As New RelEParagrafo(rel.Relazione)
            If m_mfm = MetodoFsMalta.ClsFcd Then
                rp.Inserisci("L'attrito limite, determinato dalla resistenza del cls f")
                rp.Inserisci("cd", RelStileTes.RelPosTesto.Pedice)
                rp.Inserisci(String.Format(" è {0:N3} f", m_mfm1r))
                rp.Inserisci("cd", RelStileTes.RelPosTesto.Pedice)
                rp.Inserisci(" = ")
                rp.Inserisci(m_mfm1r * m_mfm1f, UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, oft)
                rp.Inserisci(". ")
            End If
            ' A single value is reported inline. Several values are listed, with the unit symbol
            ' written once at the end.
            If dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero = 1 Then
                rp.Inserisci(String.Format("L'attrito limite, determinato dalla resistenza a compressione monoassiale della roccia, è {0:N3} q", m_rfq))
                rp.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
                If fsic.UsaFsTerreno Then
                    rp.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                Else
                    rp.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                End If
                rp.Inserisci(" = ")
                ' This prints the uncapped rfq * qu. The value stored in QcFsc, cap included, is
                ' printed only when the cap method is not Trascura.
                rp.Inserisci(m_rfq * qu(0), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, oft)
                rp.Inserisci(". ")
                If m_mfm <> MetodoFsMalta.Trascura Then
                    rp.Inserisci("L'attrito laterale calcolato vale ")
                    rp.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(0, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, oft)
                    rp.Inserisci(".")
                End If
            Else
                rp.Inserisci(String.Format("L'attrito limite, determinato dalla resistenza a compressione monoassiale della roccia, è {0:N3} q", m_rfq))
                rp.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
                If fsic.UsaFsTerreno Then
                    rp.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                Else
                    rp.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                End If
                rp.Inserisci(String.Format(" ({0} valori) = ", dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero))
                For i As Integer = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    If i > 0 Then rp.Inserisci(", ")
                    ' Values are written as numbers only; the symbol follows the whole list.
                    rp.Inserisci(m_rfq * qu(i), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, oft.OpzioniNumero)
                Next
                rp.Inserisci(" ")
                rp.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, oft.OpzioniSimbolo)
                rp.Inserisci(".")
                If m_mfm <> MetodoFsMalta.Trascura Then
                    ' The computed values open their own paragraph, after the one listing the
                    ' uncapped values.
                    rp = New RelEParagrafo(rel.Relazione)
                    rp.Inserisci(" I valori di attrito laterale calcolati sono: ")
                    For i As Integer = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                        If i > 0 Then rp.Inserisci(", ")
                        rp.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(i, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, oft.OpzioniNumero)
                    Next
                    rp.Inserisci(" ")
                    rp.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, oft.OpzioniSimbolo)
                    rp.Inserisci(".")
                End If
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Esegue per conto di CalcolaQs il calcolo se lo strato e' definito come fratturato
    ''' </summary>
    ''' <param name="dp"></param>
    ''' <param name="ida"></param>
    ''' <param name="iqc"></param>
    ''' <param name="fsic"></param>
    ''' <param name="rel"></param>
    ''' <param name="eer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CalcolaFsFra(dp As GeoDatiPalo, _
                             ida As Integer, iqc As Integer, _
                             fsic As GeoPalo.OpzCalcolo, _
                             rel As GeoPalo.OpzRelazione, eer As IErrAscoltatoreEsteso) As Boolean
        Dim max As Double
        Dim fs As Double, fst As Double
        Dim cfs As Double = 0
        ' cfs stays 0 for ComeRocciaNormale. CalcolaFs never reaches this method with that
        ' setting.
        Select Case m_mrf
            Case MetodoFsRocFra.Utente
                cfs = m_mrf1
            Case MetodoFsRocFra.Suggerito
                ' Suggerito maps the coefficient m_mrf2, kept in [0, 1], linearly onto 0.75..1.25.
                ' The default 0.5 gives 0.75 + 0.5 * 0.5 = 1.0.
                cfs = 0.75 + 0.5 * m_mrf2
        End Select
        max = cfs
        fs = max
        fst = fs * fsic.QsCoeffTraz
        ' Only the first slot is written, so a fractured layer gets one fixed fs regardless of
        ' CuNumero. The other slots keep the zeros set in CalcolaFs.
        dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(0, iqc) = fs
        dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(0, iqc) = fst
        If Not rel Is Nothing Then
            Dim ft As UMis.OpzTesto = UMis.OpzTesto.Predefinito
            Dim rp As New RelEParagrafo(rel.Relazione)
            rp.Inserisci("La roccia si presenta notevolmente fratturata, perciò si assume ")
            rp.Inserisci(" l'attrito laterale pari a ")
            rp.Inserisci(fs, UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, ft)
            rp.Inserisci(".")
        End If
        Return True
    End Function

    ''' <summary>
    ''' Esegue per conto di CalcolaQs il calcolo dell'attrito laterale per lo strato indicato
    ''' </summary>
    ''' <param name="dp"></param>
    ''' <param name="ida"></param>
    ''' <param name="iqc"></param>
    ''' <param name="fsic"></param>
    ''' <param name="rel"></param>
    ''' <param name="eer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function CalcolaFs(dp As GeoDatiPalo, _
                             ida As Integer, iqc As Integer, _
                             fsic As GeoPalo.OpzCalcolo, _
                             rel As GeoPalo.OpzRelazione, eer As IErrAscoltatoreEsteso) As Boolean
        'Inizializza a zero
        If dp.QcStratoInd(iqc) >= 0 Then
            ' Every entry is cleared before any check. The early returns below (missing data,
            ' liquefaction) therefore leave zero friction, and so do the slots that the fractured
            ' path never writes.
            For i As Integer = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(i, iqc) = 0
                dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(i, iqc) = 0
            Next
        End If
        'Controlla che il terreno esista ed i dati siano completi
        If iqc < 0 OrElse dp.QcStrato(iqc) Is Nothing Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), "terreno non presente alla quota indicata", rel, eer)
            Return False
        End If
        ' The fractured test runs before the qu check. A fractured layer with a method other than
        ' ComeRocciaNormale is checked with GRVario and never needs qu values. With
        ' ComeRocciaNormale it falls through to the normal qu-based path.
        If dp.QcStrato(iqc).Tipo = TipoTerreno.Roccia Then
            If dp.QcStrato(iqc).ClasseRoccia.ClasseContinuita = GeoClasseRoccia.CRClasseContinuita.CompletamenteFratturata Then
                If m_mrf <> MetodoFsRocFra.ComeRocciaNormale Then
                    If Not ControllaDatiPerQs(dp, ida, iqc, 0, rel, eer) Then
                        Return False
                    End If
                    Return CalcolaFsFra(dp, ida, iqc, fsic, rel, eer)
                End If
            End If
        End If
        If Not ControllaDatiPerQs(dp, ida, iqc, 5, rel, eer) Then
            Return False
        End If
        'Considera la liquefazione
        If dp.QcLiqOk(iqc) = False Then
            ' A liquefiable cell returns True with the zeros set above. It counts as computed with
            ' no resistance, not as an error.
            If rel IsNot Nothing Then
                Dim rp As New RelEParagrafo(rel.Relazione)
                rp.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
            End If
            Return True
        End If
        'La cella esiste ed e' integra
        Return CalcolaFsNor(dp, ida, iqc, fsic, rel, eer)
    End Function

    ''' <summary>
    ''' Esegue il calcolo di Qs.
    ''' </summary>
    ''' <param name="dp">I dati sul palo inclusi CPT, strati, falda ecc.</param>
    ''' <param name="ist">Lo strato geologico da utilizzare. Deve essere valido</param>
    ''' <param name="fsic">Fs da utilizzare nel calcolo. Se omesso usa valori standard.</param>
    ''' <param name="orel">Opzioni per la generazione della relazione. Se nulle, non genera la relazione</param>
    ''' <param name="eer">Interfaccia per la segnalazione degli errori</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function CalcolaQs(ByVal dp As GeoDatiPalo, _
                                        ByVal ist As Integer, _
                                        fsic As GeoPalo.OpzCalcolo, _
                                        ByVal orel As GeoPalo.OpzRelazione, _
                                        ByVal eer As IErrAscoltatoreEsteso) As Boolean
        'In linea di massima gestisce i casi particolari, poi chiama gli altri metodi
        Dim casoTrat As Integer = -1
        ' casoTrat stays -1 when the layer has no soil, so the method returns False without
        ' running the later steps.
        If dp.StTerreno(ist) IsNot Nothing Then
            If dp.StTerreno(ist).Tipo = TipoTerreno.Roccia Then
                If dp.StTerreno(ist).ClasseRoccia.ClasseContinuita = GeoClasseRoccia.CRClasseContinuita.CompletamenteFratturata AndAlso _
                   m_mrf <> MetodoFsRocFra.ComeRocciaNormale Then
                    casoTrat = CalcolaQsConSommaFs1(dp, ist, MCalPaloQs.Roccia, 5, fsic, orel, eer)
                Else
                    casoTrat = CalcolaQsConSommaFs1(dp, ist, MCalPaloQs.Roccia, 0, fsic, orel, eer)
                End If
            Else
                casoTrat = CalcolaQsConSommaFs1(dp, ist, MCalPaloQs.Roccia, 0, fsic, orel, eer)
            End If
        End If
        If casoTrat < 0 Then Return False
        ' The three steps run in order and share casoTrat from the first. A failure in step 1 or
        ' step 2 stops the chain.
        If Not CalcolaQsConSommaFs2(dp, ist, casoTrat, fsic, orel, eer) Then Return False
        'Somma fs e gestisce fst e ult.
        Return CalcolaQsConSommaFs3(dp, ist, casoTrat, fsic, orel, eer)
    End Function

    ''' <summary>
    ''' Indica se il metodo e' indicato per il terreno indicato
    ''' </summary>
    ''' <param name="ist">Strato geologico da esaminare</param>
    ''' <param name="rl">Aggancio alla relazione da compilare, null se non richiesta.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Indicato(ByVal dp As GeoDatiPalo, _
                                       ByVal ist As Integer, _
                                       ByVal cdd As Boolean, _
                                       ByVal rl As IRelInsElementi) As Geo.MCalIndicazione
        ' The method name enters the report before any check, so a rejected layer still shows
        ' which method was tried.
        AggiungiTestoRelMetodo(Nome(True), rl)
        Dim ot As Geo.MCalIndicazione
        Dim st As GeoTerreno = dp.StTerreno(ist)
        If st Is Nothing Then
            AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If
        If st.Tipo <> Geo.TipoTerreno.Roccia Then
            AggiungiTestoRelErrore("Metodo applicabile solo alle rocce.", rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If
        ot = Indicato(dp.Palo.Tipo, st.ClasseRoccia)
        AggiungiTestoRelIdoneita(ot, rl)
        ' With cdd set, missing qu values override the suitability just reported. The suitability
        ' text is already in the report before this error.
        If cdd AndAlso st.QuNumero <= 0 Then
            AggiungiTestoRelErrore("Non sono definiti valori di resistenza a compressione monoassiale.", rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If
        Return ot
    End Function

    ''' <summary>
    ''' Imposta valori razionali per il metodo di call back
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, _
                                 ByVal ist As Integer, _
                                 ByVal liv As Util.Scala5Valori)
        m_rfq = 0.05
        m_mfm = MetodoFsMalta.ClsFcd
        m_mfm1r = 0.05
        ' liv picks fcd with 85 and 130 as the bounds passed to CalcolaLivello, and m_mrf2 with 0
        ' and 1. m_mrf1 is reset to 0 because Suggerito is selected.
        m_mfm1f = Util.CalcolaLivello(85, 130, liv)
        m_mrf = MetodoFsRocFra.Suggerito
        m_mrf1 = 0
        m_mrf2 = Util.CalcolaLivello(0.0R, 1.0R, liv)
    End Sub

    ''' <summary>
    ''' Nome del metodo
    ''' </summary>
    ''' <param name="ns">True per semplificare il nome se possibile.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Nome(ns As Boolean) As String
        ' ns True gives the bare name used in error messages. Otherwise the name is quoted and
        ' followed by a period.
        If ns Then Return Nome()
        Return String.Format("Metodo ""{0}"".", Nome())
    End Function

    ''' <summary>
    ''' Descrizione del metodo
    ''' </summary>
    ''' <param name="ino">True se anche il nome deve essere incluso</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Descrizione(ByVal ino As Boolean) As String
        If ino Then Return "Metodo " & Nome() & ". " & Descrizione()
        Return Descrizione()
    End Function

    ''' <summary>
    ''' Controlla se i dati sono validi
    ''' </summary>
    ''' <param name="aee">Interfaccia per la segnalazione degli errori</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
        ' Returns only the errors added by this call, as the difference from the count on entry.
        ' Every field is checked whatever method is selected.
        Dim nerr0 As Integer = aee.NumeroErrori
        If m_rfq < 0 Then GeoPalo.SegnalaErroreRelMsg(Nome(True), "rapporto tra attrito limite fs e resistenza a compressione monoassiale della roccia qu negativo", Nothing, aee)
        If m_mfm1r < 0 Then GeoPalo.SegnalaErroreRelMsg(Nome(True), "rapporto tra attrito limite fs e resistenza a compressione di calcolo del cls fcd negativo", Nothing, aee)
        If m_mfm1f < 0 Then GeoPalo.SegnalaErroreRelMsg(Nome(True), "resistenza a compressione di calcolo del cls fcd negativo", Nothing, aee)
        If m_mrf1 < 0 Then GeoPalo.SegnalaErroreRelMsg(Nome(True), "valore di fs specificato dall'utente negativo", Nothing, aee)
        ' The Suggerito coefficient must lie in [0, 1], which keeps the derived fs within
        ' 0.75..1.25.
        If m_mrf2 < 0.0R OrElse m_mrf2 > 1.0R Then GeoPalo.SegnalaErroreRelMsg(Nome(True), "valore di fs suggerito non valido", Nothing, aee)
        Return aee.NumeroErrori - nerr0
    End Function

    ''' <summary>
    ''' Crea un clone dell'oggetto
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Clone() As GeoPaloMetQs
        Return New GeoPaloMetQsRoccia(Me)
    End Function

    ''' <summary>
    ''' Confronta due oggetti
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Base equality is checked first. Fields are then compared exactly, so values that differ
        ' only by rounding make the objects unequal.
        If Not MyBase.Equals(obj) Then Return False
        If obj Is Nothing Then Return False
        If TypeOf obj IsNot GeoPaloMetQsRoccia Then Return False
        Dim a As GeoPaloMetQsRoccia = DirectCast(obj, GeoPaloMetQsRoccia)
        If m_rfq <> a.m_rfq Then Return False
        If m_mfm <> a.m_mfm Then Return False
        If m_mfm1r <> a.m_mfm1r Then Return False
        If m_mfm1f <> a.m_mfm1f Then Return False
        If m_mrf <> a.m_mrf Then Return False
        If m_mrf1 <> a.m_mrf1 Then Return False
        If m_mrf2 <> a.m_mrf2 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Confronta due oggetti
    ''' </summary>
    ''' <param name="a">Primo argomento</param>
    ''' <param name="b">Secondo argomento</param>
    ''' <returns>True se uguali</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Operator =(ByVal a As GeoPaloMetQsRoccia, ByVal b As GeoPaloMetQsRoccia) As Boolean
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator

    ''' <summary>
    ''' Confronta due oggetti
    ''' </summary>
    ''' <param name="a">Primo argomento</param>
    ''' <param name="b">Secondo argomento</param>
    ''' <returns>True se non uguali</returns>
    ''' <remarks></remarks>
    Public Overloads Shared Operator <>(ByVal a As GeoPaloMetQsRoccia, ByVal b As GeoPaloMetQsRoccia) As Boolean
        ' Defined through =, so the two operators always give opposite results.
        Return Not a = b
    End Operator

    Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
        wrt.WriteStartElement("GeoPaloMetQsRoccia", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("rfq", ns_uri, _
                               System.Xml.XmlConvert.ToString(m_rfq))
        wrt.WriteAttributeString("mfm", ns_uri, _
                               System.Xml.XmlConvert.ToString(CInt(m_mfm)))
        wrt.WriteAttributeString("mfm1r", ns_uri, _
                               System.Xml.XmlConvert.ToString(m_mfm1r))
        wrt.WriteAttributeString("mfm1f", ns_uri, _
                               System.Xml.XmlConvert.ToString(m_mfm1f))
        wrt.WriteAttributeString("mrf", ns_uri, _
                               System.Xml.XmlConvert.ToString(CInt(m_mrf)))
        wrt.WriteAttributeString("mrf1", ns_uri, _
                               System.Xml.XmlConvert.ToString(m_mrf1))
        wrt.WriteAttributeString("mrf2", ns_uri, _
                               System.Xml.XmlConvert.ToString(m_mrf2))
        ' Called after all attributes, since XmlWriter accepts attributes only before child
        ' content. The base data is nested inside this element.
        MyBase.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()
    End Sub
    Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetQsRoccia" Then
            Throw New ErrXmlConvNomeElementoException("GeoPaloMetQsRoccia", rdr.LocalName)
        End If
        ' versione must be the first attribute. Any other order throws, even if the attribute is
        ' present elsewhere.
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQsRoccia", "versione")
        ElseIf rdr.Value = "1.0" Then
            ' Unknown attributes are skipped. Missing ones leave the field values held before the
            ' call unchanged.
            While (rdr.MoveToNextAttribute())
                Select Case rdr.LocalName
                    Case "rfq"
                        m_rfq = System.Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "mfm"
                        m_mfm = CType(System.Xml.XmlConvert.ToInt32(rdr.Value), GeoPaloMetQsRoccia.MetodoFsMalta)
                    Case "mfm1r"
                        m_mfm1r = System.Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "mfm1f"
                        m_mfm1f = System.Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "mrf"
                        m_mrf = CType(System.Xml.XmlConvert.ToInt32(rdr.Value), GeoPaloMetQsRoccia.MetodoFsRocFra)
                    Case "mrf1"
                        m_mrf1 = System.Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "mrf2"
                        m_mrf2 = System.Xml.XmlConvert.ToDouble(rdr.Value)
                End Select
            End While
        Else
            Throw New ErrXmlConvVersioneException("GeoPaloMetQsRoccia", rdr.Value)
        End If
        ' Returns from the attributes to the element so that Depth refers to it.
        rdr.MoveToElement()
        Dim depth0 As Integer = rdr.Depth
        rdr.Read()
        ' An empty element, or one holding only text or whitespace, ends here without reading base
        ' data.
        If rdr.Depth <= depth0 Then Return
        While rdr.NodeType <> Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth0 Then Return
        End While
        ' The first child element is handed to the base class. XmlEsciDaElemento then moves past
        ' the rest, up to the end of this element.
        MyBase.ConvertiDaXml(rdr, ns_uri)
        XmlConv.XmlEsciDaElemento(rdr, depth0)
    End Sub
    Public Shared Function NomeElementoXml(ns_prefix As String) As String
        ' Without a prefix the bare local name is returned; otherwise prefix:GeoPaloMetQsRoccia.
        If String.IsNullOrEmpty(ns_prefix) Then Return "GeoPaloMetQsRoccia"
        Return ns_prefix + ":GeoPaloMetQsRoccia"
    End Function
End Class
