Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Soap

''' <summary>
''' La classe <c>CadDisegno</c> rappresenta il disegno, ovvero un insieme di elementi geometrici.
''' </summary>
''' <remarks>
''' <para>
''' Contiene tutti i livelli del disegno e gli stili ad essi associati.
''' </para>
''' <para>
''' Attraverso tre trasformazioni prospettiche è possibile gestire la gerarchia dei sistemi di riferimento:
''' </para>
''' <list type="bullet">
''' <item>
''' <term>reale</term>
''' <description>sistema di riferimento nel quale sviluppare il progetto, alla dimensione reale dell'oggetto disegnato,
''' in millimetri e in pianta nel caso di edifici</description>
''' </item>
''' <item>
''' <term>foglio</term>
''' <description>sistema di riferimento coincidente con il foglio virtuale di calcolo e visualizzazione, del quale
''' il sistema reale può essere elaborato secondo una scala prefissata</description>
''' </item>
''' <item>
''' <term>disegnatore</term>
''' <description>sistema di riferimento relativo al dispositivo fisico di disegno (video o stampante), del quale
''' il foglio può essere visualizzato a dimensione e posizione variabili all'interno dello stesso</description>
''' </item>
''' </list>
''' </remarks>
<Serializable()> Public NotInheritable Class CadDisegno
    Implements ICloneable, ISerializable
    Implements ICadDisegno

#Region " Codice "

#Region " Dichiarazioni "

    'livelli
    Private m_liv As CadInsLivelli

    'stili
    Private WithEvents m_ts As CadInsStili

    'dimensioni e scala
    Private m_dr As Cad.DimensioniReali
    ''' <summary>
    ''' m_dr and m_rsd only record which preset produced the scale. They are Personalizzato when the
    ''' factor was set directly, and m_tr_rf is the value actually used.
    ''' </summary>
    Private m_rsd As Cad.RapportoScala
    ''' <summary>
    ''' m_tr_rf maps real to sheet, and m_tr_fr holds its inverse. The two must always be changed
    ''' together.
    ''' </summary>
    Private m_tr_rf As G2dTrasf
    Private m_tr_fr As G2dTrasf

    'modificato
    Private m_mod As Boolean

    ''' <summary>
    ''' Background colour passed into every OpzDisegno built by this class. It is saved with the
    ''' drawing and defaults to white.
    ''' </summary>
    Private m_colsf As Color

#End Region  'Dichiarazioni

#Region " New "

    ''' <summary>
    ''' Costruttore.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        'controllo di consistenza della versione
        AsmControl.AsmStatusCheck(Me.GetType(), Me, True)

        'creazione degli oggetti
        ' tabelle livelli, stili, blocchi e collezione delle loro associazioni
        m_liv = New CadInsLivelli
        ' Assigning through the WithEvents field attaches the style handlers of this drawing to
        ' the new table. Every later assignment of m_ts must go through this field for the
        ' handlers to follow.
        m_ts = New CadInsStili

        'imposta la scala
        m_dr = Cad.DimensioniReali.Personalizzato
        m_rsd = Cad.RapportoScala.Personalizzato
        m_tr_rf = New G2dTrasf
        m_tr_fr = New G2dTrasf
        m_tr_rf.ImpScala(0.1, 0.1)
        ' m_tr_fr must always be the inverse of m_tr_rf, because every sheet to real conversion
        ' reads it instead of inverting on each call. Any code that changes m_tr_rf has to call
        ' Inversa again, as ImpostaScala and SvuotaTutto do. Default scale 0.1 on both axes: 2000
        ' real units become 200 on the sheet, and 200 on the sheet map back to 2000.
        m_tr_rf.Inversa(m_tr_fr)

        'imposta modificato
        m_mod = True

        'imposta il colore di sfondo di default etc.
        m_colsf = Color.White

    End Sub 'New

#End Region  'New

#Region " Funzioni e procedure di ISerializable "

    ''' <summary>
    ''' Costruttore secondario.
    ''' </summary>
    ''' <param name="info">Dati per la costruzione.</param>
    ''' <param name="context">Contesto del flusso.</param>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)

        MyBase.New()

        'livelli e stili
        m_liv = CType(info.GetValue("Livelli", GetType(CadInsLivelli)), CadInsLivelli)
        ' Assigning through the WithEvents field attaches this instance's style handlers to the
        ' loaded table. Style deletions in a loaded drawing therefore still renumber element
        ' references and set m_mod.
        m_ts = CType(info.GetValue("Stili", GetType(CadInsStili)), CadInsStili)

        'dimensioni personalizzate
        m_dr = CType(info.GetValue("DimReali", GetType(Cad.DimensioniReali)), Cad.DimensioniReali)
        m_rsd = CType(info.GetValue("RapScala", GetType(Cad.RapportoScala)), Cad.RapportoScala)
        m_tr_rf = CType(info.GetValue("TrRealeFoglio", GetType(G2dTrasf)), G2dTrasf)
        ' Only the real to sheet transform is saved; its inverse is rebuilt here. Inversa fills an
        ' existing object, so m_tr_fr must be created before the call.
        m_tr_fr = New G2dTrasf
        m_tr_rf.Inversa(m_tr_fr)

        'imposta modificato
        m_mod = info.GetBoolean("Modificato")
        m_colsf = CType(info.GetValue("ColoreSfondo", GetType(Color)), Color)

    End Sub 'New

    ''' <summary>
    ''' Costruisce un'istanza di <c>SerializationInfo</c> con tutti i dati necessari a serializzare l'oggetto.
    ''' </summary>
    ''' <param name="info">Informazioni aggiuntive.</param>
    ''' <param name="context">Contesto del flusso.</param>
    Private Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) _
        Implements ISerializable.GetObjectData

        'livelli e stili
        info.AddValue("Livelli", m_liv, GetType(CadInsLivelli))
        ' Levels and styles are written as whole objects. Element style indices stay valid only
        ' because both tables are saved together.
        info.AddValue("Stili", m_ts, GetType(CadInsStili))

        'dimensioni personalizzate
        info.AddValue("DimReali", m_dr, GetType(Cad.DimensioniReali))
        info.AddValue("RapScala", m_rsd, GetType(Cad.RapportoScala))
        ' These keys must match the ones read in the serialization constructor; renaming one stops
        ' earlier saved drawings from loading. m_tr_fr is not written because it is rebuilt from
        ' TrRealeFoglio on load.
        info.AddValue("TrRealeFoglio", m_tr_rf, GetType(G2dTrasf))

        'imposta modificato
        info.AddValue("Modificato", m_mod)
        ' Color is a structure, so its value is saved and restored rather than a shared reference.
        info.AddValue("ColoreSfondo", m_colsf, GetType(Color))

    End Sub 'GetObjectData

#End Region 'Funzioni e procedure di ISerializable 

#Region " Funzioni e procedure di ICloneable "

    ''' <summary>
    ''' The explicit ICloneable implementation returns the typed Clone, so code holding a CadDisegno
    ''' gets a CadDisegno without a cast.
    ''' </summary>
    Private Function ICloneableClone() As Object Implements ICloneable.Clone

        Return Clone()

    End Function 'ICloneableClone

    Public Overloads Function Clone() As CadDisegno

        'Occorre clonare anche tutti gli oggetti contenuti in esso.

        'Crea il clone.
        Clone = CType(Me.MemberwiseClone, CadDisegno)

        'Clona gli oggetti contenuti.
        Clone.m_liv = Me.m_liv.Clone
        ' MemberwiseClone copied only the reference, and it attached none of the clone's
        ' WithEvents handlers. Assigning through the WithEvents field attaches the clone's own
        ' StileAggiunto, StileEliminato, StileModificato and StiliResettati handlers to the new
        ' table. Without this line the clone would share the original's style table. Deleting a
        ' style through the clone would then run the original's handler, which renumbers the
        ' original's elements and leaves the clone's elements pointing at shifted indices.
        Clone.m_ts = Me.m_ts.Clone
        Clone.m_tr_rf = Me.m_tr_rf.Clone
        ' Both transforms are cloned from an already consistent pair, so the clone's m_tr_fr is
        ' still the inverse of its m_tr_rf without calling Inversa.
        Clone.m_tr_fr = Me.m_tr_fr.Clone

    End Function 'Clone

#End Region  'Funzioni e procedure di ICloneable

#Region " Proprietà "

    ''' <summary>
    ''' Colore consigliato con il quale disegnare lo sfondo manualmente (ad esempio in stampa)
    ''' </summary>
    ''' <remarks>
    ''' - Il colore viene settato al momento del caricamento del disegno
    ''' - I valori impostanti direttamente dal programmatore vengono utilizzati solo per lo sfondo in stampa
    ''' - La documentazione è demandata ad eventuali oggetti che utilizzeranno questa proprietà
    ''' </remarks>
    Public Property ColoreSfondo As Color
        Get
            Return m_colsf
        End Get
        Set(ByVal Value As Color)
            ' Setting the colour does not set m_mod, although the value is saved with the drawing.
            m_colsf = Value
        End Set
    End Property '(P) ColoreSfondo

    ''' <summary>
    ''' Restituisce la tabella degli stili.
    ''' </summary>
    Public ReadOnly Property Stili As ICadStili Implements ICadDisegno.Stili
        Get
            Return m_ts
        End Get
    End Property 'Stili

    ''' <summary>
    ''' Restituisce la tabella dei livelli.
    ''' </summary>
    Public ReadOnly Property Livelli As ICadLivelli Implements ICadDisegno.Livelli
        Get
            Return m_liv
        End Get
    End Property 'Livelli

    ''' <summary>
    ''' Verifica se il disegno è vuoto (non è contenuto alcun elemento).
    ''' </summary>
    ''' <value>False se il disegno non è vuoto, True altrimenti (vuoto).</value>
    Public ReadOnly Property Vuoto() As Boolean
        Get
            ' This is the same count EleNumero() returns, so Vuoto is True exactly when that count
            ' is zero.
            Dim n0 As Integer = m_liv.LivEleNumero() 'numero degli elementi

            If n0 > 0 Then 'c'è almeno un elemento
                Return False
            End If 'c'è almeno un elemento

            Return True 'non c'è alcun elemento

        End Get
    End Property '(P) Vuoto

#End Region 'Proprietà

#Region " Dimensioni e scala "

    ''' <summary>
    ''' Calcola i limiti del disegno, in coordinate foglio.
    ''' </summary>
    ''' <param name="dis">Disegnatore.</param>
    ''' <returns>Limiti del disegnatore in coordinate foglio.</returns>
    ''' <remarks>
    ''' Vengono considerati solo gli elementi visibili, tenendo conto del loro livello e stile.
    ''' </remarks>
    Public Function Limiti(ByVal dis As WGdiDisegnatore) As G2dRett
        ' m_tr_rf is passed, so the result is in sheet coordinates, not real ones.
        Return m_liv.LivEleLimiti(dis, m_tr_rf, m_ts)
    End Function 'Limiti

    ''' <summary>
    ''' Fattore di scala tra il sistema reale e il sistema foglio.
    ''' </summary>
    ''' <remarks>
    ''' Restituisce il rapporto tra il sistema di riferimento reale e il sistema di riferimento foglio.
    ''' </remarks>
    Public Overloads Function Scala() As Double
        ' The absolute value keeps the factor positive when the X axis is mirrored. Only X is read
        ' because ImpostaScala always sets equal X and Y. Example: an X scale of -0.1 reports 0.1.
        Return Math.Abs(m_tr_rf.MatScalaX)
    End Function '(F) Scala

    ''' <summary>
    ''' Imposta il fattore di scala tra il sistema reale e il sistema foglio.
    ''' </summary>
    ''' <param name="s">Fattore di scala.</param>
    ''' <param name="x0r">Ascissa del nuovo riferimento.</param>
    ''' <param name="y0r">Ordinata del nuovo riferimento.</param>
    Public Overloads Sub ImpostaScala(ByVal s As Double, Optional ByVal x0r As Double = 0.0, Optional ByVal y0r As Double = 0.0)
        ' x0r and y0r set the new reference point together with the scale. The inverse is
        ' recomputed at once, keeping m_tr_fr in step.
        m_tr_rf.ImpScala(s, s, x0r, y0r)
        m_tr_rf.Inversa(m_tr_fr)
        ' A factor given directly need not match any preset, so both presets become
        ' Personalizzato.
        m_dr = Cad.DimensioniReali.Personalizzato
        m_rsd = Cad.RapportoScala.Personalizzato
        ' Changing the scale changes every sheet position, so the drawing is marked modified.
        m_mod = True
    End Sub '(S) ImpostaScala 1

    ''' <summary>
    ''' Imposta unità di misura e rapporto di scala del disegno.
    ''' </summary>
    ''' <param name="umreali">Unità di misura delle coordinate reali.</param>
    ''' <param name="rs">Rapporto di scala delle coordinate reali in coordinate foglio.</param>
    Public Overloads Sub ImpostaScala(ByVal umreali As Cad.DimensioniReali, ByVal rs As Cad.RapportoScala)

        ' If either argument is Personalizzato, the method returns at once. The scale, both
        ' presets and m_mod stay as they were.
        If umreali = Cad.DimensioniReali.Personalizzato Then Exit Sub
        If rs = Cad.RapportoScala.Personalizzato Then Exit Sub

        Dim s As Double = 1.0
        Select Case umreali
            Case Cad.DimensioniReali.Millimetri
                ' The sheet unit is always millimetres; only the real unit follows umreali. A
                ' umreali value matching no Case leaves s at 1.0, so real and sheet units
                ' coincide.
                s = Cad.CalcolaFattoreScala(UMis.UnitaLunghezza.Millimetro, UMis.UnitaLunghezza.Millimetro, rs)
            Case Cad.DimensioniReali.Centimetri
                s = Cad.CalcolaFattoreScala(UMis.UnitaLunghezza.Centimetro, UMis.UnitaLunghezza.Millimetro, rs)
            Case Cad.DimensioniReali.Metri
                s = Cad.CalcolaFattoreScala(UMis.UnitaLunghezza.Metro, UMis.UnitaLunghezza.Millimetro, rs)
        End Select
        ' ImpostaScala(s) sets m_dr and m_rsd back to Personalizzato. The presets chosen here must
        ' therefore be stored after this call; swapping the order would lose them. The reference
        ' point is left at the default 0,0.
        ImpostaScala(s)
        m_dr = umreali
        m_rsd = rs

    End Sub 'ImpostaScala 2

#End Region  'Dimensioni e scala

#Region " Disegno "

#Region " Altro "

    ''' <summary>
    ''' Ripulisce le tabelle degli stili e dei livelli, eliminando gli elementi non utilizzati.
    ''' </summary>
    Public Sub Ripulisci()

        'livelli
        RipulisciLivelli()

        'stili
        RipulisciStili()

    End Sub 'Ripulisci

    ''' <summary>
    ''' Ripulisce la tabella degli stili, eliminando gli elementi non utilizzati.
    ''' </summary>
    Public Sub RipulisciStili()

        Dim i As Integer

        'tratteggi
        i = 0
        Do While i < m_ts.StileTrattoNumero
            If Not m_liv.LivEleStileUtilizzato(CadStile.TipologiaStile.Tratteggio, i) Then
                ' After a deletion the index is not advanced, because the next style moves down
                ' into slot i and must be tested too. The deletion raises StileEliminato, whose
                ' handler renumbers the element references, so the indices tested later still
                ' match what the elements use. If the table refuses the deletion, the loop for
                ' this type stops; otherwise it would test the same index forever. Example: four
                ' styles 0..3 with 0 and 2 used. 0 is used, so i=1. 1 is unused and deleted, so
                ' old 2 and 3 move to 1 and 2. 1 (old 2) is used, so i=2. 2 (old 3) is unused and
                ' deleted. The count becomes 2 and the loop ends with two styles left.
                If Not m_ts.EliminaStileTratto(i) Then
                    Exit Do
                End If
            Else
                i += 1
            End If
        Loop

        'retini
        i = 0
        Do While i < m_ts.StileRetinoNumero
            If Not m_liv.LivEleStileUtilizzato(CadStile.TipologiaStile.Retino, i) Then
                ' Same scheme as the tratteggi loop: advance only past used styles, retest the
                ' slot after a deletion, and stop this type if a deletion is refused.
                If Not m_ts.EliminaStileRetino(i) Then
                    Exit Do
                End If
            Else
                i += 1
            End If
        Loop

        'testi
        i = 0
        Do While i < m_ts.StileTestoNumero
            If Not m_liv.LivEleStileUtilizzato(CadStile.TipologiaStile.Testo, i) Then
                ' Same scheme as the tratteggi loop, for text styles.
                If Not m_ts.EliminaStileTesto(i) Then
                    Exit Do
                End If
            Else
                i += 1
            End If
        Loop

        'quote
        i = 0
        Do While i < m_ts.StileQuotaNumero
            If Not m_liv.LivEleStileUtilizzato(CadStile.TipologiaStile.Quota, i) Then
                ' Same scheme as the tratteggi loop, for dimension styles.
                If Not m_ts.EliminaStileQuota(i) Then
                    Exit Do
                End If
            Else
                i += 1
            End If
        Loop

        'quote connesse
        i = 0
        Do While i < m_ts.StileQuotaConnessaNumero
            If Not m_liv.LivEleStileUtilizzato(CadStile.TipologiaStile.QuotaConnessa, i) Then
                ' Same scheme as the tratteggi loop, for connected dimension styles.
                If Not m_ts.EliminaStileQuotaConnessa(i) Then
                    Exit Do
                End If
            Else
                i += 1
            End If
        Loop

        'vettori
        i = 0
        Do While i < m_ts.StileVettoreNumero
            If Not m_liv.LivEleStileUtilizzato(CadStile.TipologiaStile.Vettore, i) Then
                ' Same scheme as the tratteggi loop, for vector styles.
                If Not m_ts.EliminaStileVettore(i) Then
                    Exit Do
                End If
            Else
                i += 1
            End If
        Loop

        'scale graduate
        i = 0
        Do While i < m_ts.StileScalaGraduataNumero
            If Not m_liv.LivEleStileUtilizzato(CadStile.TipologiaStile.ScalaGraduata, i) Then
                ' Same scheme as the tratteggi loop, for graduated scale styles.
                If Not m_ts.EliminaStileScalaGraduata(i) Then
                    Exit Do
                End If
            Else
                i += 1
            End If
        Loop

        'immagini
        i = 0
        Do While i < m_ts.StileImmagineNumero
            If Not m_liv.LivEleStileUtilizzato(CadStile.TipologiaStile.Immagine, i) Then
                ' Same scheme as the tratteggi loop, for image styles.
                If Not m_ts.EliminaStileImmagine(i) Then
                    Exit Do
                End If
            Else
                i += 1
            End If
        Loop

        'maglie 
        i = 0
        Do While i < m_ts.StileMagliaNumero
            If Not m_liv.LivEleStileUtilizzato(CadStile.TipologiaStile.Maglia, i) Then
                ' Same scheme as the tratteggi loop, for mesh styles.
                If Not m_ts.EliminaStileMaglia(i) Then
                    Exit Do
                End If
            Else
                i += 1
            End If
        Loop

    End Sub 'RipulisciStili

    ''' <summary>
    ''' Ripulisce la tabella dei livelli, eliminando gli elementi non utilizzati.
    ''' </summary>
    Public Sub RipulisciLivelli()
        m_liv.Ripulisci()
    End Sub 'RipulisciLivelli

    ''' <summary>
    ''' Copia gli elementi selezionati.
    ''' </summary>
    Public Function Copia(ByVal s As Cad.EleStato) As CadDisegno
        ' With no element in state s, a brand new drawing is returned with the default 0.1 scale
        ' and white background, not this drawing's scale. Otherwise the clone keeps scale and
        ' styles. SelInverti then flips state s, so the elements that had it lose it and all
        ' others gain it. Deleting state s then leaves only the elements originally marked.
        ' Ripulisci drops the levels and styles the remaining elements no longer use, and through
        ' StileEliminato it renumbers their style indices. This drawing is not changed by any of
        ' these steps.
        If EleNumero(s) > 0 Then
            'Crea un disegno, dapprima fedelmente una copia (include dimensione e scala).
            Copia = Me.Clone
            'Inverte lo stato degli elementi nella copia.
            Copia.SelInverti(s)
            'Elimina dalla copia gli elementi da non copiare.
            Copia.EleElimina(s)
            'Ripulisce gli stili e i livelli senza elementi.
            Copia.Ripulisci()
        Else
            'Copia di un disegno vuoto.
            Copia = New CadDisegno
        End If
    End Function 'Copia

    ''' <summary>
    ''' Incolla un disegno (o parte di esso) in questo disegno.<br/>
    ''' <paramref name="dis" /> non viene modificato.
    ''' </summary>
    ''' <param name="dis">Disegno da incollare.</param>
    Public Sub Incolla(ByVal dis As CadDisegno)

        'Scandisce tutti i livelli del disegno sorgente (quelli vuoti vengono esclusi).
        Dim eleius, eleidos As CadElemento
        Dim itsios As Integer
        Dim lius, lidos As CadLivello
        ' The source is only read. Elements and styles are cloned before they reach this drawing,
        ' so dis keeps its contents and indices. Levels are matched by name, not by position,
        ' since the two level tables are ordered independently.
        For iliv As Integer = 0 To dis.m_liv.Numero - 1
            'Livello nel sorgente.
            lius = dis.m_liv(iliv)
            ' Empty source levels are skipped, so pasting never creates an empty level in this
            ' drawing.
            If lius.Numero > 0 Then
                'Aggiunge nella Destinazione eventuali livelli non presenti.
                If Not m_liv.Contiene(lius.Nome) Then
                    ' A source level whose name is missing here is created with that name before
                    ' its elements are copied into it.
                    m_liv.Aggiungi(lius.Nome, False)
                End If
                'Livello corrispondente nella Destinazione.
                lidos = m_liv(lius.Nome)
                'Esegue la copia degli elementi contenuti.
                For iels As Integer = 0 To lius.Numero - 1
                    'Elemento sorgente da copiare.
                    eleius = lius(iels)
                    'Clona l'elemento da copiare.
                    'Gli indici degli stili devono essere modificati in quanto le tabelle potrebbero essere diverse.
                    'La modifica è possibile in quanto <eleidos> è un nuovo oggetto indipendente.
                    eleidos = eleius.Clone
                    'Aggiunge nella Destinazione eventuali stili tratto non ancora esistenti.
                    For ist As Integer = 0 To dis.m_ts.StileTrattoNumero - 1
                        ' ist indexes the source table, so the loop runs over the source count.
                        ' The two tables number their styles independently, so a used style is
                        ' looked up here by value through IndiceStileTratto. A negative result
                        ' means no equal style exists in this drawing.
                        If eleius.StileUsa(CadStile.TipologiaStile.Tratteggio, ist) Then
                            itsios = m_ts.IndiceStileTratto(dis.m_ts.StileTratto(ist))
                            ' A missing style is appended, so its index is the last one, count
                            ' minus 1. Example: this drawing has 5 tratto styles and source style
                            ' 2 has no equal. It is appended at index 4, and the element's
                            ' reference changes from 2 to 4. Appending raises StileAggiunto, which
                            ' sets m_mod.
                            If itsios < 0 Then
                                'Aggiunge nella tabella stili di Destinazione lo stile di linea.
                                m_ts.AggiungiStileTratto(dis.m_ts.ClonaStileTratto(ist), False, True)
                                'Ricava l'indice del nuovo stile nella tabella stili della Destinazione.
                                itsios = m_ts.StileTrattoNumero - 1
                            End If
                            With eleidos
                                ' Only the cloned element is remapped; the element in the source
                                ' keeps its original index.
                                .StileSostituisci(CadStile.TipologiaStile.Tratteggio, ist, itsios)
                            End With
                        End If
                    Next 'next
                    'Aggiunge nella Destinazione gli eventuali stili retino non ancora esistenti.
                    For ist As Integer = 0 To dis.m_ts.StileRetinoNumero - 1
                        ' Same lookup or append as for tratto styles, for retino styles.
                        If eleius.StileUsa(CadStile.TipologiaStile.Retino, ist) Then
                            itsios = m_ts.IndiceStileRetino(dis.m_ts.StileRetino(ist))
                            If itsios < 0 Then
                                'Aggiunge nella tabella stili di Destinazione lo stile di campitura.
                                m_ts.AggiungiStileRetino(dis.m_ts.ClonaStileRetino(ist), False, True)
                                'Ricava l'indice del nuovo stile nella tabella stili della Destinazione.
                                itsios = m_ts.StileRetinoNumero - 1
                            End If
                            With eleidos
                                .StileSostituisci(CadStile.TipologiaStile.Retino, ist, itsios)
                            End With
                        End If
                    Next 'next
                    'Aggiunge nella Destinazione eventuali stili testo non ancora esistenti.
                    For ist As Integer = 0 To dis.m_ts.StileTestoNumero - 1
                        ' Same lookup or append as for tratto styles, for text styles.
                        If eleius.StileUsa(CadStile.TipologiaStile.Testo, ist) Then
                            itsios = m_ts.IndiceStileTesto(dis.m_ts.StileTesto(ist))
                            If itsios < 0 Then
                                'Aggiunge nella tabella stili di Destinazione lo stile di testo.
                                m_ts.AggiungiStileTesto(dis.m_ts.ClonaStileTesto(ist), False, True)
                                'Ricava l'indice del nuovo stile nella tabella stili della Destinazione.
                                itsios = m_ts.StileTestoNumero - 1
                            End If
                            With eleidos
                                .StileSostituisci(CadStile.TipologiaStile.Testo, ist, itsios)
                            End With
                        End If
                    Next 'next
                    'Aggiunge nella Destinazione gli eventuali stili quota non ancora esistenti.
                    For ist As Integer = 0 To dis.m_ts.StileQuotaNumero - 1
                        ' Same lookup or append as for tratto styles, for dimension styles.
                        If eleius.StileUsa(CadStile.TipologiaStile.Quota, ist) Then
                            itsios = m_ts.IndiceStileQuota(dis.m_ts.StileQuota(ist))
                            If itsios < 0 Then
                                'Aggiunge nella tabella stili di Destinazione lo stile di quota.
                                m_ts.AggiungiStileQuota(dis.m_ts.ClonaStileQuota(ist), False, True)
                                'Ricava l'indice del nuovo stile nella tabella stili della Destinazione.
                                itsios = m_ts.StileQuotaNumero - 1
                            End If
                            With eleidos
                                .StileSostituisci(CadStile.TipologiaStile.Quota, ist, itsios)
                            End With
                        End If
                    Next 'next
                    'Aggiunge nella Destinazione gli eventuali stili quota connessa non ancora esistenti.
                    For ist As Integer = 0 To dis.m_ts.StileQuotaConnessaNumero - 1
                        ' Same lookup or append as for tratto styles, for connected dimension
                        ' styles.
                        If eleius.StileUsa(CadStile.TipologiaStile.QuotaConnessa, ist) Then
                            itsios = m_ts.IndiceStileQuotaConnessa(dis.m_ts.StileQuotaConnessa(ist))
                            If itsios < 0 Then
                                'Aggiunge nella tabella stili di Destinazione lo stile di quota Connessa.
                                m_ts.AggiungiStileQuotaConnessa(dis.m_ts.ClonaStileQuotaConnessa(ist), False, True)
                                'Ricava l'indice del nuovo stile nella tabella stili della Destinazione.
                                itsios = m_ts.StileQuotaConnessaNumero - 1
                            End If
                            With eleidos
                                .StileSostituisci(CadStile.TipologiaStile.QuotaConnessa, ist, itsios)
                            End With
                        End If
                    Next 'next
                    'Aggiunge nella Destinazione gli eventuali stili vettore non ancora esistenti.
                    For ist As Integer = 0 To dis.m_ts.StileVettoreNumero - 1
                        ' Same lookup or append as for tratto styles, for vector styles.
                        If eleius.StileUsa(CadStile.TipologiaStile.Vettore, ist) Then
                            itsios = m_ts.IndiceStileVettore(dis.m_ts.StileVettore(ist))
                            If itsios < 0 Then
                                'Aggiunge nella tabella stili di Destinazione lo stile di vettore.
                                m_ts.AggiungiStileVettore(dis.m_ts.ClonaStileVettore(ist), False, True)
                                'Ricava l'indice del nuovo stile nella tabella stili della Destinazione.
                                itsios = m_ts.StileVettoreNumero - 1
                            End If
                            With eleidos
                                .StileSostituisci(CadStile.TipologiaStile.Vettore, ist, itsios)
                            End With
                        End If
                    Next 'next
                    'Aggiunge nella Destinazione gli eventuali stili scala graduata non ancora esistenti.
                    For ist As Integer = 0 To dis.m_ts.StileScalaGraduataNumero - 1
                        ' Same lookup or append as for tratto styles, for graduated scale styles.
                        If eleius.StileUsa(CadStile.TipologiaStile.ScalaGraduata, ist) Then
                            itsios = m_ts.IndiceStileScalaGraduata(dis.m_ts.StileScalaGraduata(ist))
                            If itsios < 0 Then
                                'Aggiunge nella tabella stili di Destinazione lo stile di scala graduata.
                                m_ts.AggiungiStileScalaGraduata(dis.m_ts.ClonaStileScalaGraduata(ist), False, True)
                                'Ricava l'indice del nuovo stile nella tabella stili della Destinazione.
                                itsios = m_ts.StileScalaGraduataNumero - 1
                            End If
                            With eleidos
                                .StileSostituisci(CadStile.TipologiaStile.ScalaGraduata, ist, itsios)
                            End With
                        End If
                    Next 'next
                    'Aggiunge nella Destinazione gli eventuali stili immagine non ancora esistenti.
                    For ist As Integer = 0 To dis.m_ts.StileImmagineNumero - 1
                        ' Same lookup or append as for tratto styles, for image styles.
                        If eleius.StileUsa(CadStile.TipologiaStile.Immagine, ist) Then
                            itsios = m_ts.IndiceStileImmagine(dis.m_ts.StileImmagine(ist))
                            If itsios < 0 Then
                                'Aggiunge nella tabella stili di Destinazione lo stile di Immagine.
                                m_ts.AggiungiStileImmagine(dis.m_ts.ClonaStileImmagine(ist), False, True)
                                'Ricava l'indice del nuovo stile nella tabella stili della Destinazione.
                                itsios = m_ts.StileImmagineNumero - 1
                            End If
                            With eleidos
                                .StileSostituisci(CadStile.TipologiaStile.Immagine, ist, itsios)
                            End With
                        End If
                    Next 'next
                    'Aggiunge nella Destinazione gli eventuali stili maglia non ancora esistenti.
                    For ist As Integer = 0 To dis.m_ts.StileMagliaNumero - 1
                        ' Same lookup or append as for tratto styles, for mesh styles.
                        If eleius.StileUsa(CadStile.TipologiaStile.Maglia, ist) Then
                            itsios = m_ts.IndiceStileMaglia(dis.m_ts.StileMaglia(ist))
                            If itsios < 0 Then
                                'Aggiunge nella tabella stili di Destinazione lo stile di Maglia.
                                m_ts.AggiungiStileMaglia(dis.m_ts.ClonaStileMaglia(ist), False, True)
                                'Ricava l'indice del nuovo stile nella tabella stili della Destinazione.
                                itsios = m_ts.StileMagliaNumero - 1
                            End If
                            With eleidos
                                .StileSostituisci(CadStile.TipologiaStile.Maglia, ist, itsios)
                            End With
                        End If
                    Next 'next
                    'Aggiunge nella Destinazione l'elemento avendone sostituito i riferimenti ai vari stili usati.
                    lidos.Aggiungi(eleidos)
                Next 'next
            End If
        Next 'next

    End Sub 'Incolla

#End Region 'Altro

#Region " Ricerca info elemento "

    ''' <summary>
    ''' (Metodo) Ricerca elemento in un punto
    ''' </summary>
    ''' <remarks>
    ''' - Cerca il primo elemento (nell'attuale stato di visualizzazione) in un punto
    ''' - Funzione finalizzata a ricerca di informazioni (<see cref="CadTrappola"/>)
    ''' - Non è possibile assegnare la trappola a CadNodi perchè la condizione di ricerca è basata su un tag, e non solo sulla posizione del punto
    ''' </remarks>
    ''' <param name="trap">(CadTrappola) Oggetto che implementa la trappola, e viene aggiornato dalla funzione. Non deve essere nothing.</param>
    ''' <param name="pr">(G2dPunto) Punto nelle coordinate reali da controllare rispetto agli elementi del disegno.</param>
    Public Sub Trappola(ByVal trap As CadTrappola, ByVal pr As G2dPunto)
        ' pr is in real coordinates, while the other searches take sheet points. trap is used
        ' directly, so it must not be Nothing.
        trap.Calcola(m_liv, pr)
    End Sub

    ''' <summary>
    ''' Informazioni sull'elemento con stato visibile e selezionato/non selezionato che intercetta un punto.
    ''' </summary>
    ''' <param name="p0f">Punto nel sistema foglio.</param>
    ''' <param name="df">Distanza massima nel sistema foglio.</param>
    ''' <param name="dis">Disegnatore.</param>
    ''' <param name="sn">Nome del livello dell'elemento intercettato (<c>String.Empty</c> se nessuno).</param>
    ''' <param name="si">Informazioni sull'elemento intercettato: oggetto equivalente alla proprietà <c>InfoStringa</c> (<c>Empty</c> se nessuno).</param>
    Public Sub RicercaInfoDaPunto(ByVal p0f As G2dPunto, ByVal df As Double, ByVal dis As WGdiDisegnatore, _
                                  ByRef sn As String, ByRef si As String)

        ' The same searcher as SelCreaUno. It receives m_tr_rf and m_ts, so df is measured on the
        ' sheet and element styles take part in the test.
        Dim riv As New CadRicVicinoPuntoFoglio(p0f, df, dis, m_tr_rf, m_ts)

        'Individua l'elemento.
        m_liv.Ricerca(riv)

        'Output.
        sn = String.Empty
        si = String.Empty
        ' Only the first element found is reported, even when several lie within df.
        If riv.Numero > 0 Then
            sn = riv.Elemento(0).Nome
            si = riv.Elemento(0).InfoStringa
        End If

    End Sub 'RicercaInfoDaPunto 1

    ''' <summary>
    ''' Informazioni sull'elemento con stato visibile e selezionato/non selezionato che intercetta un punto.
    ''' </summary>
    ''' <param name="p0f">Punto nel sistema foglio.</param>
    ''' <param name="df">Distanza massima nel sistema foglio.</param>
    ''' <param name="dis">Disegnatore.</param>
    ''' <param name="sn">Nome del livello dell'elemento intercettato (<c>String.Empty</c> se nessuno).</param>
    ''' <param name="si">Informazioni sull'elemento intercettato: oggetto equivalente alla proprietà <c>InfoStringa</c> (<c>Empty</c> se nessuno).</param>
    ''' <param name="sp">Informazioni sull'elemento vicino al punto: informazioni sull'elemento dipendenti dalla posizione del punto (<c>Empty</c> se nessuno).</param>
    ''' <param name="pif">Punto p<paramref name="p0f" /> assicurato nei limiti dell'elemento intercettato.</param>
    Public Sub RicercaInfoDaPunto(ByVal p0f As G2dPunto, ByVal df As Double, ByVal dis As WGdiDisegnatore, _
                                  ByRef sn As String, ByRef si As String, ByRef sp As String, ByRef pif As G2dPunto)

        ' Same search as the first overload; the position-dependent text is asked only of the
        ' first element found.
        Dim riv As New CadRicVicinoPuntoFoglio(p0f, df, dis, m_tr_rf, m_ts)

        'Individua l'elemento.
        m_liv.Ricerca(riv)

        'Output.
        sn = String.Empty
        si = String.Empty
        If riv.Numero > 0 Then
            sn = riv.Elemento(0).Nome
            si = riv.Elemento(0).InfoStringa
            ' sp is written only when an element is found. Otherwise it keeps whatever the caller
            ' passed, while sn and si are always cleared first.
            sp = riv.Elemento(0).InfoStringaPunto(p0f, dis, m_tr_rf, m_ts)
        End If
        ' pif always receives p0f as passed, whether or not an element was found.
        pif = p0f

    End Sub 'RicercaInfoDaPunto 2

    ''' <summary>
    ''' Informazioni sull'elemento con stato visibile e selezionato/non selezionato che intercetta un punto.
    ''' </summary>
    ''' <param name="p0f">Punto nel sistema foglio.</param>
    ''' <param name="df">Distanza massima nel sistema foglio.</param>
    ''' <param name="dis">Disegnatore.</param>
    ''' <param name="sn">Nome del livello dell'elemento intercettato (<c>String.Empty</c> se nessuno).</param>
    ''' <param name="oc">Informazioni sull'elemento intercettato: oggetto equivalente alla proprietà <c>InfoDato</c> (<c>Nothing</c> se nessuno).</param>
    Public Sub RicercaInfoDaPunto(ByVal p0f As G2dPunto, ByVal df As Double, ByVal dis As WGdiDisegnatore, _
                                  ByRef sn As String, ByRef oc As Object)

        Dim riv As New CadRicVicinoPuntoFoglio(p0f, df, dis, m_tr_rf, m_ts)

        'Individua l'elemento.
        m_liv.Ricerca(riv)

        'Output.
        sn = String.Empty
        oc = Nothing
        ' Only the first element found is reported. oc stays Nothing when nothing lies within df.
        If riv.Numero > 0 Then
            sn = riv.Elemento(0).Nome
            oc = riv.Elemento(0).InfoDato
        End If

    End Sub 'RicercaInfoDaPunto 3

    ''' <summary>
    ''' Informazioni sull'elemento con stato visibile e selezionato/non selezionato che intercetta un punto.
    ''' </summary>
    ''' <param name="p0f">Punto nel sistema foglio.</param>
    ''' <param name="df">Distanza massima nel sistema foglio.</param>
    ''' <param name="dis">Disegnatore.</param>
    ''' <param name="sn">Nome del livello dell'elemento intercettato (<c>String.Empty</c> se nessuno).</param>
    ''' <param name="oc">Informazioni sull'elemento intercettato: oggetto equivalente alla proprietà <c>InfoDato</c> (<c>Empty</c> se nessuno).</param>
    ''' <param name="op">Informazioni sull'elemento vicino al punto: informazioni sull'elemento dipendenti dalla posizione del punto (<c>Empty</c> se nessuno).</param>
    ''' <param name="pif">Punto p<paramref name="p0f" /> assicurato nei limiti dell'elemento intercettato.</param>
    Public Sub RicercaInfoDaPunto(ByVal p0f As G2dPunto, ByVal df As Double, ByVal dis As WGdiDisegnatore, _
                                  ByRef sn As String, ByRef oc As Object, ByRef op As Object, ByRef pif As G2dPunto)

        Dim riv As New CadRicVicinoPuntoFoglio(p0f, df, dis, m_tr_rf, m_ts)

        'Individua l'elemento.
        m_liv.Ricerca(riv)

        'Output.
        sn = String.Empty
        oc = Nothing
        If riv.Numero > 0 Then
            sn = riv.Elemento(0).Nome
            oc = riv.Elemento(0).InfoDato
            ' op is written only when an element is found. Otherwise it keeps the caller's value,
            ' while sn and oc are always cleared first.
            op = riv.Elemento(0).InfoDatoPunto(p0f, dis, m_tr_rf, m_ts)
        End If
        ' pif always receives p0f as passed, whether or not an element was found.
        pif = p0f

    End Sub 'RicercaInfoDaPunto 4

    ''' <summary>
    ''' Informazioni su tutti gli elementi visibili selezionati/non selezionati che intercettano un punto.
    ''' </summary>
    ''' <param name="p0f">Punto nel sistema foglio.</param>
    ''' <param name="df">Distanza massima nel sistema foglio.</param>
    ''' <param name="ip">True per ottenere informazioni sulla posizione dell'elemento rispetto al punto, False per ottenerle senza tale considerazione.</param>
    ''' <param name="dis">Disegnatore.</param>
    ''' <returns>Collezione di informazioni.</returns>
    Public Function RicercaInfoDaPunto(ByVal p0f As G2dPunto, ByVal df As Double, ByVal ip As Boolean, ByVal dis As WGdiDisegnatore) _
        As Cad.InfoElemento()

        ' Unlike the other overloads, this searcher keeps every element within df, not only the
        ' first.
        Dim riv As New CadRicViciniPuntoFoglio(p0f, df, dis, m_tr_rf, m_ts)

        'Trova gli elementi vicini al punto.
        m_liv.Ricerca(riv)

        'Dimensiona il risultato
        Dim iel As Integer
        ' The upper bound is riv.Numero minus 1. With nothing found it is -1, which gives a
        ' zero-length array rather than Nothing, so callers can loop without a null check.
        Dim ris As Cad.InfoElemento() = New Cad.InfoElemento(riv.Numero - 1) {}

        'Informazioni degli elementi inclusi.
        Dim odat As Object
        Dim pif As G2dPunto
        Dim info As String
        If ip Then 'sono richieste le info sulla posizione in rapporto a un punto
            For iel = 0 To ris.Length - 1

                'Posizione geometrica.
                pif = p0f
                ' pif is reset to p0f before each call so both calls start from the search point.
                odat = riv.Elemento(iel).InfoDatoPunto(pif, dis, m_tr_rf, m_ts)

                'Informazione di posizione.
                pif = p0f
                ' The value pif holds after this call is the one stored in the result.
                info = riv.Elemento(iel).InfoStringaPunto(pif, dis, m_tr_rf, m_ts)

                'Riempie l'Output
                ris(iel) = New _
                    Cad.InfoElemento(riv.Elemento(iel).Nome, riv.Elemento(iel).InfoStringa, _
                                     riv.Elemento(iel).InfoDato, info, odat, pif)

            Next 'next 
        Else 'no info sulla posizione rispetto a un punto
            For iel = 0 To ris.Length - 1

                'Riempie l'Output
                ris(iel) = New _
                    Cad.InfoElemento(riv.Elemento(iel).Nome, riv.Elemento(iel).InfoStringa, riv.Elemento(iel).InfoDato)
                'Assegna il punto nella posizione di ricerca
                ris(iel).InfoPunto = p0f

            Next 'next
        End If

        Return ris

    End Function 'RicercaInfoDaPunto 5

#End Region 'Ricerca info elemento

#Region " Disegno "

    ''' <summary>
    ''' Draws with the active tratto style of the table, not the style of any element, and adds
    ''' nothing to the drawing. The background colour comes from m_colsf.
    ''' </summary>
    Public Sub DisegnaSegmento(ByVal dis As WGdiDisegnatore, ByVal seg As G2dSegmento, ByVal tr_fd As G2dTrasf, _
                               ByVal col As Color, ByVal opv As Cad.OpzVista)

        'Disegna un segmento di un elemento.
        'Viene assunto lo stile tratto attivo.

        'distinte di lavoro
        Dim opz As New Cad.OpzDisegno(m_colsf, opv)

        'disegno del segmento
        Cad.DisegnaSegmento(dis, seg, m_tr_rf, tr_fd, col, m_ts.StileTrattoAttivo, opz)

    End Sub 'DisegnaSegmento

    Public Sub DisegnaRetta(ByVal dis As WGdiDisegnatore, ByVal ret As G2dRetta, ByVal tr_fd As G2dTrasf, _
                            ByVal col As Color, ByVal opv As Cad.OpzVista)

        'Disegna una retta di un elemento.
        'Viene assunto lo stile tratto attivo.

        'distinte di lavoro
        Dim opz As New Cad.OpzDisegno(m_colsf, opv)

        'disegno della retta
        Cad.DisegnaRetta(dis, ret, m_tr_rf, tr_fd, col, m_ts.StileTrattoAttivo, opz)

    End Sub 'DisegnaRetta

    Public Sub DisegnaArco(ByVal dis As WGdiDisegnatore, ByVal arc As G2dArco, ByVal tr_fd As G2dTrasf, _
                           ByVal col As Color, ByVal opv As Cad.OpzVista)

        'Disegna un arco di un elemento.
        'Viene assunto lo stile tratto attivo.

        'distinte di lavoro
        Dim opz As New Cad.OpzDisegno(m_colsf, opv)

        'disegno dell'arco
        Cad.DisegnaArco(dis, arc, m_tr_rf, tr_fd, col, m_ts.StileTrattoAttivo, opz)

    End Sub 'DisegnaArco

    Public Sub DisegnaPolilinea(ByVal dis As WGdiDisegnatore, ByVal pol As G2dPolilinea, ByVal tr_fd As G2dTrasf, _
                                ByVal col As Color, ByVal opv As Cad.OpzVista)

        'Disegna una polilinea di un elemento.
        'Viene assunto lo stile tratto attivo.

        'distinte di lavoro
        Dim opz As New Cad.OpzDisegno(m_colsf, opv)

        'disegno della polilinea
        Cad.DisegnaPolilinea(dis, pol, m_tr_rf, tr_fd, col, m_ts.StileTrattoAttivo, opz)

    End Sub 'DisegnaPolilinea

    ''' <summary>
    ''' Uses both the active tratto and the active retino style. Nothing is added to the drawing.
    ''' </summary>
    Public Sub DisegnaPoligono(ByVal dis As WGdiDisegnatore, ByVal pol As G2dPoligono, ByVal tr_fd As G2dTrasf, _
                               ByVal col As Color, ByVal opv As Cad.OpzVista)

        'Disegna un poligono di un elemento.
        'Viene assunto lo stile tratto attivo e lo stile retino attivo.

        'distinte di lavoro
        Dim opz As New Cad.OpzDisegno(m_colsf, opv)

        'disegno del poligono
        Cad.DisegnaPoligono(dis, pol, m_tr_rf, tr_fd, col, m_ts.StileTrattoAttivo, m_ts.StileRetinoAttivo, opz)

    End Sub 'DisegnaPoligono

    ''' <summary>
    ''' Uses both the active tratto and the active retino style. Nothing is added to the drawing.
    ''' </summary>
    Public Sub DisegnaCerchio(ByVal dis As WGdiDisegnatore, ByVal cer As G2dCerchio, ByVal tr_fd As G2dTrasf, _
                              ByVal col As Color, ByVal opv As Cad.OpzVista)

        'Disegna un cerchio di un elemento.
        'Viene assunto lo stile tratto attivo e lo stile retino attivo.

        'distinte di lavoro
        Dim opz As New Cad.OpzDisegno(m_colsf, opv)

        'disegno del cerchio
        Cad.DisegnaCerchio(dis, cer, m_tr_rf, tr_fd, col, m_ts.StileTrattoAttivo, m_ts.StileRetinoAttivo, opz)

    End Sub 'DisegnaCerchio

    Public Sub DisegnaTesto(ByVal dis As WGdiDisegnatore, ByVal p0 As G2dPunto, ByVal s As String, _
                            ByVal ang As Double, ByVal all As G2d.Allineamento, ByVal tr_fd As G2dTrasf, _
                            ByVal col As Color, ByVal opv As Cad.OpzVista)

        'Disegna un testo.
        'Viene assunto lo stile Testo attivo.

        'distinte di lavoro
        Dim opz As New Cad.OpzDisegno(m_colsf, opv)

        ' Text is drawn with the active text style. Nothing is added to the drawing.
        Cad.DisegnaTesto(dis, p0, s, ang, all, m_tr_rf, tr_fd, col, m_ts.StileTestoAttivo, opz)

    End Sub 'DisegnaTesto

    Public Sub DisegnaCasellaTesto( _
            ByVal dis As WGdiDisegnatore, _
            ByVal p0 As G2dPunto, _
            ByVal bas As Double, ByVal alt As Double, _
            ByVal txt As String, _
            ByVal ang As Double, ByVal all As G2d.Allineamento, ByVal ada As Cad.MCAdattamento, ByVal marg As G2d.MarginiRett, _
            ByVal tr_fd As G2dTrasf, ByVal col As Color, ByVal opv As Cad.OpzVista _
            )

        'Disegna una casella di testo nei sistemi disegnatore e foglio, trasformando sul sistema disegnatore.

        'distinte di lavoro
        Dim opz As New Cad.OpzDisegno(m_colsf, opv)

        Cad.DisegnaCasellaTesto( _
             dis, _
             p0, _
             bas, alt, _
             txt, _
             ang, all, ada, marg, _
             m_tr_rf, tr_fd, col, _
             m_ts.StileTestoAttivo, opz _
        )

    End Sub 'DisegnaCasellaTesto

    ''' <summary>
    ''' The fixed text "Quota" is passed as the label, and the active dimension style is used.
    ''' </summary>
    Public Sub DisegnaQuota(ByVal dis As WGdiDisegnatore, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal pt As G2dPunto, _
                            ByVal taq As Cad.TipoQuota, ByVal all As G2d.Allineamento, ByVal tr_fd As G2dTrasf, _
                            ByVal col As Color, ByVal opv As Cad.OpzVista)

        'distinte di lavoro
        Dim opz As New Cad.OpzDisegno(m_colsf, opv)

        'disegno della Quota
        Cad.DisegnaQuota(dis, p0, p1, pt, "Quota", taq, all, m_tr_rf, tr_fd, col, m_ts.StileQuotaAttivo, opz)

    End Sub 'DisegnaQuota

    Public Sub DisegnaQuotaConnessa(ByVal dis As WGdiDisegnatore, ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto, ByVal s As String, _
                                    ByVal all As G2d.Allineamento, ByVal ang As Double, ByVal tr_fd As G2dTrasf, ByVal col As Color, ByVal opv As Cad.OpzVista)

        'distinte di lavoro
        Dim opz As New Cad.OpzDisegno(m_colsf, opv)

        'disegno della Quota Connessa
        Cad.DisegnaQuotaConnessa(dis, pt, pl, pq, s, all, ang, m_tr_rf, tr_fd, col, m_ts.StileQuotaConnessaAttivo, opz)

    End Sub 'DisegnaQuotaConnessa

    ''' <summary>
    ''' The fixed text "Vettore" is passed as the label, and the active vector style is used.
    ''' </summary>
    Public Sub DisegnaVettore(ByVal dis As WGdiDisegnatore, ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal daco As Boolean, _
                              ByVal all As G2d.Allineamento, ByVal tr_fd As G2dTrasf, ByVal col As Color, ByVal opv As Cad.OpzVista)

        'distinte di lavoro
        Dim opz As New Cad.OpzDisegno(m_colsf, opv)

        'disegno del Vettore
        Cad.DisegnaVettore(dis, p, v, daco, "Vettore", all, m_tr_rf, tr_fd, col, m_ts.StileVettoreAttivo, opz)

    End Sub 'DisegnaVettore

    Public Sub DisegnaScalaGraduata(ByVal dis As WGdiDisegnatore, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, _
                              ByVal all As G2d.Allineamento, ByVal ang As Double, _
                              ByVal tsg As Cad.TipoScalaGraduata, ByVal ps As Double, ByVal v0 As Double, ByVal v1 As Double, _
                              ByVal tr_fd As G2dTrasf, ByVal col As Color, ByVal opv As Cad.OpzVista)

        'distinte di lavoro
        Dim opz As New Cad.OpzDisegno(m_colsf, opv)

        'disegno della scalaGraduata
        ' As the element does (CadEleScalaGraduata.ScalaV0/ScalaV1): AutomaticaReale runs from 0 to the length.
        If tsg = Cad.TipoScalaGraduata.AutomaticaReale Then v0 = 0 : v1 = New G2dSegmento(p0, p1).Lunghezza()
        Cad.DisegnaScalaGraduata(dis, p0, p1, all, ang, ps, v0, v1, m_tr_rf, tr_fd, col, m_ts.StileScalaGraduataAttivo, opz)

    End Sub 'DisegnaScalaGraduata

    ''' <summary>
    ''' Uses the active image style, like DisegnaGradienteQuad.
    ''' </summary>
    Public Sub DisegnaGradienteTri(ByVal dis As WGdiDisegnatore, ByVal pg() As G2dPunto, ByVal cg() As Color, ByVal tr_fd As G2dTrasf, _
                                   ByVal col As Color, ByVal opv As Cad.OpzVista)

        'distinte di lavoro
        Dim opz As New Cad.OpzDisegno(m_colsf, opv)

        'disegno del gradiente
        Cad.DisegnaGradienteTri(dis, pg, cg, m_tr_rf, tr_fd, col, m_ts.StileImmagineAttivo, opz)

    End Sub 'DisegnaGradienteTri

    Public Sub DisegnaGradienteQuad(ByVal dis As WGdiDisegnatore, ByVal pg() As G2dPunto, ByVal cg() As Color, ByVal tr_fd As G2dTrasf, _
                                    ByVal col As Color, ByVal opv As Cad.OpzVista)

        'distinte di lavoro
        Dim opz As New Cad.OpzDisegno(m_colsf, opv)

        'disegno del gradiente
        Cad.DisegnaGradienteQuad(dis, pg, cg, m_tr_rf, tr_fd, col, m_ts.StileImmagineAttivo, opz)

    End Sub 'DisegnaGradienteQuad

    ''' <summary>
    ''' Uses the active mesh style.
    ''' </summary>
    Public Sub DisegnaMagliaTri(ByVal dis As WGdiDisegnatore, ByVal p As G2dInsPunti, ByVal i() As Integer, ByVal ct() As Color, ByVal cv() As Double, _
                                ByVal tr_fd As G2dTrasf, ByVal col As Color, ByVal opv As Cad.OpzVista)

        'distinte di lavoro
        Dim opz As New Cad.OpzDisegno(m_colsf, opv)

        'disegno
        Cad.DisegnaMagliaTri(dis, p, i, ct, cv, m_tr_rf, tr_fd, col, m_ts.StileMagliaAttivo, opz)

    End Sub 'DisegnaMagliaTri

#End Region  'Disegno

#End Region  'Disegno

#Region " Livelli "

    ''' <summary>
    ''' Seleziona tutti gli elementi nei livelli visibili.
    ''' </summary>
    ''' <param name="s">Identifica lo stato di selezione che deve essere posto a True.</param>
    ''' <returns>-1 se lo stato selezionato supera il 20% del totale, 0 se supera una unità ma meno del 20%, 1 se non è stato selezionato alcun elemento.</returns>
    Public Function SelTutti(ByVal s As Cad.EleStato) As Integer
        Return m_liv.SelTutti(True, s)
    End Function 'SelTutti

    ''' <summary>
    ''' Deseleziona tutti gli elementi, nei livelli visibili.
    ''' </summary>
    ''' <param name="s">Identifica lo stato di selezione che deve essere posto a False.</param>
    ''' <returns>-1 se lo stato selezionato supera il 20% del totale, 0 se supera una unità ma meno del 20%, 1 se non è stato selezionato alcun elemento.</returns>
    ''' <remarks>
    ''' Lo stato selezionato è l'unione degli stati distinti.
    ''' </remarks>
    Public Function SelNessuno(ByVal s As Cad.EleStato) As Integer
        ' This is the same call as SelTutti with False, so the state is cleared instead of set.
        Return m_liv.SelTutti(False, s)
    End Function 'SelNessuno

    ''' <summary>
    ''' Inverte la selezione di tutti gli elementi nei livelli visibili (tutti quelli selezionati diventano non selezionati e viceversa).
    ''' </summary>
    ''' <param name="s">Identifica lo stato di selezione che deve essere invertito.</param>
    ''' <returns>-1 se lo stato selezionato supera il 20% del totale, 0 se supera una unità ma meno del 20%, 1 se non è stato selezionato alcun elemento.</returns>
    Public Function SelInverti(ByVal s As Cad.EleStato) As Integer
        ' Copia relies on this to flip state s before deleting it.
        Return m_liv.SelInverti(s)
    End Function 'SelInverti

    ''' <summary>
    ''' Seleziona un elemento.
    ''' </summary>
    ''' <param name="p0f">Punto nel sistema foglio.</param>
    ''' <param name="df">Distanza massima nel sistema foglio.</param>
    ''' <param name="mcs">Modalità combinata tra stato attuale della selezione e nuova selezione.</param>
    ''' <param name="s">Identifica lo stato di selezione.</param>
    ''' <param name="dis">Disegnatore.</param>
    ''' <returns>-1 se il risultato nel nuovo stato selezionato supera il 20% del totale, +1 se un solo elemento è stato anche solo manipolato, False se non è stato selezionato e manipolato alcun elemento.</returns>
    Public Function SelCreaUno(ByVal p0f As G2dPunto, ByVal df As Double, ByVal mcs As Cad.MCSelezione, _
                               ByVal dis As WGdiDisegnatore, ByVal s As Cad.EleStato) As Integer

        'Seleziona l'elemento visibile sul Quale si trova p0.
        'Può essere già selezionato o non selezionato.

        'crea un ricercatore di elementi visibili situati esattamente in un punto
        Dim riv As New CadRicVicinoPuntoFoglio(p0f, df, dis, m_tr_rf, m_ts)

        'gestite la condizione combinata con la condizione d'uso (OR/AND/AND NOT)
        SelCreaUno = SelezionaUno(riv, mcs, s)

    End Function 'SelCreaUno

    ''' <summary>
    ''' Seleziona tutti gli elementi visibili situati nella finestra di selezione noti i limiti del rettangolo.
    ''' </summary>
    ''' <param name="p0f">Estremo della finestra nel sistema foglio.</param>
    ''' <param name="p1f">Estremo opposto nel sistema foglio.</param>
    ''' <param name="inters">Se false vengono selezionati solo gli elementi compresi completamente, se True anche quelli attraversati.</param>
    ''' <param name="mcs">Modalità combinata tra stato attuale della selezione e nuova selezione.</param>
    ''' <param name="s">Identifica lo stato di selezione.</param>
    ''' <param name="dis">Disegnatore.</param>
    ''' <returns>-1 se il risultato nel nuovo stato selezionato supera il 20% del totale, al più la metà di quelli visibili.</returns>
    Public Function SelCreaRettangolo( _
            ByVal p0f As G2dPunto, _
            ByVal p1f As G2dPunto, _
            ByVal inters As Boolean, _
            ByVal mcs As Cad.MCSelezione, _
            ByVal dis As WGdiDisegnatore, _
            ByVal s As Cad.EleStato _
        ) As Integer

        'Seleziona gli elementi nei livelli visibili che hanno limiti compresi nella finestra di selezione.
        'Possono essere già selezionati.
        Return Seleziona( _
            New CadCondInRettangoloFoglio(p0f, p1f, inters, dis, m_tr_rf, m_ts), _
            mcs, s _
        )

    End Function 'SelCreaRettangolo

    ''' <summary>
    ''' Seleziona tutti gli elementi visibili situati nell'area tracciata dall'utente.
    ''' </summary>
    ''' <param name="p0f">Punto di inizio della linea.</param>
    ''' <param name="p1f">Punto di fine della linea.</param>
    ''' <param name="mcs">Modalità combinata tra stato attuale della selezione e nuova selezione.</param>
    ''' <param name="s">Identifica lo stato di selezione.</param>
    ''' <param name="dis">Disegnatore.</param>
    ''' <returns>-1 se il risultato nel nuovo stato selezionato supera il 20% del totale, al più la metà di quelli visibili.</returns>
    Public Function SelCreaSegmento( _
            ByVal p0f As G2dPunto, _
            ByVal p1f As G2dPunto, _
            ByVal mcs As Cad.MCSelezione, _
            ByVal dis As WGdiDisegnatore, _
            ByVal s As Cad.EleStato _
        ) As Integer

        'Seleziona gli elementi nei livelli visibili che interagiscono con l'area di selezione,
        'sia tra quelli selezionati che tra quelli non selezionati.
        Return Seleziona( _
            New CadCondIntSegmentoFoglio(p0f, p1f, dis, m_tr_rf, m_ts), _
            mcs, s _
        )

    End Function 'SelCreaSegmento

    ''' <summary>
    ''' Seleziona tutti gli elementi visibili situati nell'area tracciata dall'utente.
    ''' </summary>
    ''' <param name="polf">L'area di selezione nel sistema foglio.</param>
    ''' <param name="mcs">Modalità combinata tra stato attuale della selezione e nuova selezione.</param>
    ''' <param name="s">Identifica lo stato di selezione.</param>
    ''' <param name="dis">Disegnatore.</param>
    ''' <returns>-1 se il risultato nel nuovo stato selezionato supera il 20% del totale, al più la metà di quelli visibili.</returns>
    Public Function SelCreaPolilinea( _
            ByVal polf As G2dPolilinea, _
            ByVal mcs As Cad.MCSelezione, _
            ByVal dis As WGdiDisegnatore, _
            ByVal s As Cad.EleStato _
        ) As Integer

        'Seleziona gli elementi nei livelli visibili che interagiscono con l'area di selezione,
        'sia tra quelli selezionati che tra quelli non selezionati.
        Return Seleziona( _
            New CadCondIntPolilineaFoglio(polf, dis, m_tr_rf, m_ts), _
            mcs, s _
        )

    End Function 'SelCreaPolilinea

    ''' <summary>
    ''' Seleziona tutti gli elementi visibili situati nell'area di selezione noti il punto e la distanza massima.
    ''' </summary>
    ''' <param name="p0f">Punto intorno al quale è definita l'area di selezione.</param>
    ''' <param name="df">Distanza massima nel sistema foglio.</param>
    ''' <param name="mcs">Modalità combinata tra stato attuale della selezione e nuova selezione.</param>
    ''' <param name="s">Identifica lo stato di selezione.</param>
    ''' <param name="dis">Disegnatore.</param>
    ''' <returns>-1 se il risultato nel nuovo stato selezionato supera il 20% del totale, al più la metà di quelli visibili.</returns>
    Public Function SelCreaDistanza( _
            ByVal p0f As G2dPunto, ByVal df As Double, ByVal mcs As Cad.MCSelezione, _
            ByVal dis As WGdiDisegnatore, ByVal s As Cad.EleStato _
        ) As Integer

        'Seleziona gli elementi nei livelli visibili che sono vicini al punto indicato con la distanza indicata.

        Return Seleziona( _
            New CadCondDistPuntoFoglio(p0f, df, dis, m_tr_rf, m_ts), _
            mcs, s _
        )

    End Function 'SelCreaDistanza

    ''' <summary>
    ''' Seleziona gli elementi visibili di un colore in particolare.
    ''' </summary>
    ''' <param name="col">Il colore cercato.</param>
    ''' <param name="mcs">Modalità combinata tra stato attuale della selezione e nuova selezione.</param>
    ''' <param name="s">Identifica lo stato di selezione.</param>
    ''' <returns>-1 se il risultato nel nuovo stato selezionato supera il 20% del totale, al più la metà di quelli visibili.</returns>
    Public Function SelCreaColore(ByVal col As Color, ByVal mcs As Cad.MCSelezione, ByVal s As Cad.EleStato) As Integer

        'Seleziona gli Elementi nei Livelli visibili che sono contraddistinti da un determinato Colore.

        Return Seleziona( _
            New CadCondColore(col), _
            mcs, s _
        )

    End Function 'SelCreaColore

    ''' <summary>
    ''' Seleziona gli elementi visibili di un determinato stile.
    ''' </summary>
    ''' <param name="ts">Il tipo di stile.</param>
    ''' <param name="i">Indice nella tabella degli stili del tipo fornito.</param>
    ''' <param name="mcs">Modalità combinata tra stato attuale della selezione e nuova selezione.</param>
    ''' <param name="s">Identifica lo stato di selezione.</param>
    ''' <returns>-1 se il risultato nel nuovo stato selezionato supera il 20% del totale, al più la metà di quelli visibili.</returns>
    Public Function SelCreaStile( _
            ByVal ts As CadStile.TipologiaStile, ByVal i As Integer, ByVal mcs As Cad.MCSelezione, ByVal s As Cad.EleStato _
        ) As Integer

        'Seleziona gli Elementi nei Livelli visibili che presentano un determinato Stile.

        Return Seleziona( _
            New CadCondStile(ts, i), _
            mcs, s _
        )

    End Function 'SelCreaStile

    ''' <summary>
    ''' Seleziona gli elementi visibili di un determinato livello.
    ''' </summary>
    ''' <param name="i">Indice, in tabella livelli, del livello.</param>
    ''' <param name="mcs">Modalità combinata tra stato attuale della selezione e nuova selezione.</param>
    ''' <param name="s">Identifica lo stato di selezione.</param>
    ''' <returns>-1 se il risultato nel nuovo stato selezionato supera il 20% del totale, al più la metà di quelli visibili.</returns>
    Public Function SelCreaLivello(ByVal i As Integer, ByVal mcs As Cad.MCSelezione, ByVal s As Cad.EleStato) As Integer

        'Seleziona gli Elementi visibili che appartengono a un determinato Livello.

        Return Seleziona( _
            New CadCondPredefinita(True), _
            mcs, i, s _
        )

    End Function 'SelCreaLivello

    ''' <summary>
    ''' Seleziona tutti gli elementi visibili che posseggono uno specifico Oggetto.
    ''' </summary>
    ''' <param name="obj">L'oggetto add cercare.</param>
    ''' <param name="cr">Se False viene richiesto il riferimento (gli oggetti sono puntatori), se True il contenuto.</param>
    ''' <param name="mcs">Modalità combinata tra stato attuale della selezione e nuova selezione.</param>
    ''' <param name="s">Identifica lo stato di selezione.</param>
    ''' <returns>-1 se il risultato nel nuovo stato selezionato supera il 20% del totale, al più la metà di quelli visibili.</returns>
    ''' <remarks>La Selezione per Contenuto compara gli oggetti da essi serializzati su stream.</remarks>
    Public Function SelCreaInfoDato(ByVal obj As Object, ByVal cr As Boolean, _
                                    ByVal mcs As Cad.MCSelezione, ByVal s As Cad.EleStato) As Integer

        'Cerca gli Elementi visibili attraverso un Oggetto attaccato a essi.

        Return Seleziona( _
            New CadCondInfoDato(obj, cr), _
            mcs, s _
        )

    End Function 'SelCreaInfoDato

    ''' <summary>
    ''' Seleziona gli elementi visibili in base alla stringa attaccata a essi.
    ''' </summary>
    ''' <param name="st">Stringa.</param>
    ''' <param name="ug">Se False il confronto tiene conto di maiuscolo/minuscolo.</param>
    ''' <param name="mcs">Modalità combinata tra stato attuale della selezione e nuova selezione.</param>
    ''' <param name="s">Identifica lo stato di selezione.</param>
    ''' <returns>-1 se il risultato nel nuovo stato selezionato supera il 20% del totale, al più la metà di quelli visibili.</returns>
    Public Function SelCreaInfoStringa(ByVal st As String, ByVal ug As Boolean, ByVal mcs As Cad.MCSelezione, ByVal s As Cad.EleStato) As Integer

        'Cerca gli Elementi visibili in base a una Stringa attaccata a essi.

        Return Seleziona( _
            New CadCondInfoStringa(st, ug), _
            mcs, s _
        )

    End Function 'SelCreaInfoStringa

    ''' <summary>
    ''' Aggiunge un arco calcolato attraverso tre punti al livello attivo.
    ''' </summary>
    ''' <param name="p0">Primo punto.</param>
    ''' <param name="p1">Secondo punto.</param>
    ''' <param name="p2">Terzo punto.</param>
    ''' <param name="info">Informazione attaccata all'elemento.</param>
    ''' <param name="col">Colore dell'elemento.</param>
    Public Sub AggiungiArco(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal p2 As G2dPunto, Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) _
        Implements ICadBlocco.AggiungiArco
        'LivAttAggiungiArco
        m_liv.LivAttAggiungiArco(p0, p1, p2, m_ts(CadStile.TipologiaStile.Tratteggio), info, col)
    End Sub 'AggiungiArco

    ''' <summary>
    ''' Aggiunge un arco calcolato attraverso tre punti al livello attivo.
    ''' </summary>
    ''' <param name="p0">Primo punto.</param>
    ''' <param name="p1">Secondo punto.</param>
    ''' <param name="p2">Terzo punto.</param>
    ''' <param name="info">Informazione attaccata all'elemento.</param>
    ''' <param name="col">Colore dell'elemento.</param>
    ''' <param name="isttr">Indice dello stile tratto dell'arco nella tabella degli stili tratteggio.</param>
    Public Sub AggiungiArco(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal p2 As G2dPunto, ByVal info As String, ByVal col As Color, ByVal isttr As Integer) _
        Implements ICadBlocco.AggiungiArco
        'LivAttAggiungiArco
        m_liv.LivAttAggiungiArco(p0, p1, p2, isttr, info, col)
    End Sub 'AggiungiArco

    ''' <summary>
    ''' Without index arguments, the tratto and retino styles come from the style table's default
    ''' property for each type. The overload below takes explicit indices.
    ''' </summary>
    Public Sub AggiungiCerchio(ByVal c As G2dPunto, ByVal d As Double, Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) _
        Implements ICadBlocco.AggiungiCerchio
        'LivAttAggiungiCerchio
        m_liv.LivAttAggiungiCerchio(c, d, _
                                    m_ts(CadStile.TipologiaStile.Tratteggio), m_ts(CadStile.TipologiaStile.Retino), _
                                    info, col)
    End Sub 'AggiungiCerchio

    Public Sub AggiungiCerchio(ByVal c As G2dPunto, ByVal d As Double, ByVal info As String, ByVal col As Color, ByVal isttr As Integer, ByVal istre As Integer) _
        Implements ICadBlocco.AggiungiCerchio
        'LivAttAggiungiCerchio
        m_liv.LivAttAggiungiCerchio(c, d, isttr, istre, info, col)
    End Sub 'AggiungiCerchio

    ''' <summary>
    ''' Without index arguments, both styles come from the style table's default property. The
    ''' overload below takes explicit indices.
    ''' </summary>
    Public Sub AggiungiPoligono(ByVal pol As G2dPoligono, Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) _
        Implements ICadBlocco.AggiungiPoligono

        'LivAttAggiungiPoligono
        m_liv.LivAttAggiungiPoligono(pol, _
                                     m_ts(CadStile.TipologiaStile.Tratteggio), m_ts(CadStile.TipologiaStile.Retino), _
                                     info, col)

    End Sub 'AggiungiPoligono

    Public Sub AggiungiPoligono(ByVal pol As G2dPoligono, ByVal info As String, ByVal col As Color, ByVal isttr As Integer, ByVal istre As Integer) _
        Implements ICadBlocco.AggiungiPoligono

        'LivAttAggiungiPoligono
        m_liv.LivAttAggiungiPoligono(pol, isttr, istre, info, col)

    End Sub 'AggiungiPoligono

    ''' <summary>
    ''' Without an index, the tratto style comes from the style table's default property.
    ''' </summary>
    Public Sub AggiungiPolilinea(ByVal pol As G2dPolilinea, Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) _
        Implements ICadBlocco.AggiungiPolilinea

        'LivAttAggiungiPolilinea
        m_liv.LivAttAggiungiPolilinea(pol, m_ts(CadStile.TipologiaStile.Tratteggio), info, col)

    End Sub 'AggiungiPolilinea

    Public Sub AggiungiPolilinea(ByVal pol As G2dPolilinea, ByVal info As String, ByVal col As Color, ByVal isttr As Integer) _
        Implements ICadBlocco.AggiungiPolilinea

        'LivAttAggiungiPolilinea
        m_liv.LivAttAggiungiPolilinea(pol, isttr, info, col)

    End Sub 'AggiungiPolilinea

    ''' <summary>
    ''' Without an index, the tratto style comes from the style table's default property.
    ''' </summary>
    Public Sub AggiungiSegmento(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) _
        Implements ICadBlocco.AggiungiSegmento

        'LivAttAggiungiSegmento
        m_liv.LivAttAggiungiSegmento(p0, p1, m_ts(CadStile.TipologiaStile.Tratteggio), info, col)

    End Sub 'AggiungiSegmento

    Public Sub AggiungiSegmento(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal info As String, ByVal col As Color, ByVal isttr As Integer) _
        Implements ICadBlocco.AggiungiSegmento

        'LivAttAggiungiSegmento
        m_liv.LivAttAggiungiSegmento(p0, p1, isttr, info, col)

    End Sub 'AggiungiSegmento

    Public Sub AggiungiRetta(ByVal pr As G2dPunto, ByVal vr As G2dVettore, ByVal info As String, ByVal col As Color) _
        Implements ICadBlocco.AggiungiRetta

        'LivAttAggiungiRetta
        m_liv.LivAttAggiungiRetta(pr, vr, m_ts(CadStile.TipologiaStile.Tratteggio), info, col)

    End Sub 'AggiungiRetta

    Public Sub AggiungiRetta(ByVal pr As G2dPunto, ByVal vr As G2dVettore, ByVal info As String, ByVal col As Color, ByVal isttr As Integer) _
        Implements ICadBlocco.AggiungiRetta

        'LivAttAggiungiRetta
        m_liv.LivAttAggiungiRetta(pr, vr, isttr, info, col)

    End Sub 'AggiungiRetta

    ''' <summary>
    ''' Without an index, the text style comes from the style table's default property.
    ''' </summary>
    Public Sub AggiungiTesto(ByVal p0 As G2dPunto, ByVal s As String, _
                             ByVal ang As Double, ByVal all As G2d.Allineamento, _
                             Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) _
        Implements ICadBlocco.AggiungiTesto

        'LivAttAggiungiTesto
        m_liv.LivAttAggiungiTesto(p0, s, ang, all, m_ts(CadStile.TipologiaStile.Testo), info, col)

    End Sub 'AggiungiTesto

    Public Sub AggiungiTesto(ByVal p0 As G2dPunto, ByVal s As String, _
                             ByVal ang As Double, ByVal all As G2d.Allineamento, _
                             ByVal info As String, ByVal col As Color, ByVal istte As Integer) _
        Implements ICadBlocco.AggiungiTesto

        'LivAttAggiungiTesto
        m_liv.LivAttAggiungiTesto(p0, s, ang, all, istte, info, col)

    End Sub 'AggiungiTesto

    Public Sub AggiungiCasellaTesto( _
            ByVal p0 As G2dPunto, _
            ByVal bas As Double, ByVal alt As Double, _
            ByVal txt As String, _
            ByVal ang As Double, ByVal all As G2d.Allineamento, ByVal ada As Cad.MCAdattamento, ByVal marg As G2d.MarginiRett, _
            ByVal info As String, ByVal col As Color _
        ) Implements ICadBlocco.AggiungiCasellaTesto

        'LivAttAggiungiCasellaTesto
        m_liv.LivAttAggiungiCasellaTesto( _
                p0, _
                bas, alt, _
                txt, _
                ang, all, ada, marg, _
                m_ts(CadStile.TipologiaStile.Testo), _
                info, col _
        )

    End Sub 'AggiungiCasellaTesto 

    Public Sub AggiungiCasellaTesto( _
            ByVal p0 As G2dPunto, _
            ByVal bas As Double, ByVal alt As Double, _
            ByVal txt As String, _
            ByVal ang As Double, ByVal all As G2d.Allineamento, ByVal ada As Cad.MCAdattamento, ByVal marg As G2d.MarginiRett, _
            ByVal info As String, ByVal col As Color, ByVal istte As Integer _
        ) Implements ICadBlocco.AggiungiCasellaTesto

        'LivAttAggiungiCasellaTesto
        m_liv.LivAttAggiungiCasellaTesto( _
                p0, _
                bas, alt, _
                txt, _
                ang, all, ada, marg, _
                istte, _
                info, col _
        )

    End Sub 'AggiungiCasellaTesto

    ''' <summary>
    ''' Without an index, the dimension style comes from the style table's default property.
    ''' </summary>
    Public Sub AggiungiQuota(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal pt As G2dPunto, _
                             ByVal taq As Cad.TipoQuota, ByVal all As G2d.Allineamento, _
                             Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) _
        Implements ICadBlocco.AggiungiQuota

        'LivAttAggiungiQuota
        m_liv.LivAttAggiungiQuota(p0, p1, pt, taq, all, m_ts(CadStile.TipologiaStile.Quota), info, col)

    End Sub 'AggiungiQuota

    Public Sub AggiungiQuota(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal pt As G2dPunto, _
                             ByVal taq As Cad.TipoQuota, ByVal all As G2d.Allineamento, _
                             ByVal info As String, ByVal col As Color, ByVal istqu As Integer) _
        Implements ICadBlocco.AggiungiQuota

        'LivAttAggiungiQuota
        m_liv.LivAttAggiungiQuota(p0, p1, pt, taq, all, istqu, info, col)

    End Sub 'AggiungiQuota

    ''' <summary>
    ''' (Proc) Aggiunge Quota al Livello attivo
    ''' </summary>
    ''' <remarks>
    ''' - Utilizzata dall'implementazione di <see cref="ICadBlocco.AggiungiQuota"/> con testo
    ''' </remarks>
    Public Sub LivAttAggiungiQuota(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal pt As G2dPunto, _
                                   ByVal taq As Cad.TipoQuota, ByVal tes As String, ByVal all As G2d.Allineamento, _
                                   ByVal info As String, ByVal col As Color)
        'LivAttAggiungiQuota
        m_liv.LivAttAggiungiQuota(p0, p1, pt, taq, tes, all, m_ts(CadStile.TipologiaStile.Quota), info, col)

    End Sub 'LivAttAggiungiQuota

    ''' <summary>
    ''' (Proc) Aggiunge Quota al Blocco 
    ''' </summary>
    ''' <remarks>
    ''' - Funzione privata, sinonimo di <see cref="LivAttAggiungiQuota"/>, utilizzata per implementare l'interfaccia
    ''' - Dichiarato utilizzando un alias (aggiuntoQuota) 
    ''' </remarks>
    Private Sub aggiuntoQuota(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal pt As G2dPunto, _
                               ByVal taq As Cad.TipoQuota, ByVal tes As String, ByVal all As G2d.Allineamento, _
                               Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) Implements ICadBlocco.AggiungiQuota
        ' This private method implements the ICadBlocco.AggiungiQuota overload with text, so it is
        ' reached only through the interface. It forwards to the public LivAttAggiungiQuota.
        Me.LivAttAggiungiQuota(p0, p1, pt, taq, tes, all, info, col)
    End Sub 'aggiuntoQuota

    ''' <summary>
    ''' The explicit istqu index goes straight to the levels; no check is made here that it exists
    ''' in m_ts.
    ''' </summary>
    Public Sub AggiungiQuota(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal pt As G2dPunto, _
                             ByVal taq As Cad.TipoQuota, ByVal tes As String, ByVal all As G2d.Allineamento, _
                             ByVal info As String, ByVal col As Color, ByVal istqu As Integer) _
        Implements ICadBlocco.AggiungiQuota

        'AggiungiQuota
        m_liv.LivAttAggiungiQuota(p0, p1, pt, taq, tes, all, istqu, info, col)

    End Sub 'AggiungiQuota

    Public Sub AggiungiQuotaConnessa(ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto, _
                                     ByVal all As G2d.Allineamento, ByVal ang As Double, _
                                     ByVal info As String, ByVal col As Color) _
        Implements ICadBlocco.AggiungiQuotaConnessa

        'LivAttAggiungiQuotaConnessa
        m_liv.LivAttAggiungiQuotaConnessa(pt, pl, pq, all, ang, m_ts(CadStile.TipologiaStile.QuotaConnessa), info, col)

    End Sub 'AggiungiQuotaConnessa

    Public Sub AggiungiQuotaConnessa(ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto, _
                                     ByVal all As G2d.Allineamento, ByVal ang As Double, _
                                     ByVal info As String, ByVal col As Color, ByVal istqc As Integer) _
        Implements ICadBlocco.AggiungiQuotaConnessa

        'LivAttAggiungiQuotaConnessa
        m_liv.LivAttAggiungiQuotaConnessa(pt, pl, pq, all, ang, istqc, info, col)

    End Sub 'AggiungiQuotaConnessa

    ''' <summary>
    ''' (Proc) Aggiunge QuotaConnessa al Livello attivo
    ''' </summary>
    ''' <remarks>
    ''' - Utilizzata dall'implementazione di <see cref="ICadBlocco.AggiungiQuotaConnessa"/> con testo
    ''' </remarks>
    Public Sub LivAttAggiungiQuotaConnessa(ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto, _
                                           ByVal tes As String, ByVal all As G2d.Allineamento, ByVal ang As Double, _
                                           ByVal info As String, ByVal col As Color)
        'LivAttAggiungiQuotaConnessa
        m_liv.LivAttAggiungiQuotaConnessa(pt, pl, pq, tes, all, ang, m_ts(CadStile.TipologiaStile.QuotaConnessa), info, col)

    End Sub 'LivAttAggiungiQuotaConnessa

    ''' <summary>
    ''' (Proc) Aggiunge QuotaConnessa al Blocco 
    ''' </summary>
    ''' <remarks>
    ''' - Funzione privata, sinonimo di <see cref="LivAttAggiungiQuotaConnessa"/>, utilizzata per implementare l'interfaccia
    ''' - Dichiarato utilizzando un alias (aggiuntoQuotaConnessa) 
    ''' </remarks>
    Private Sub aggiuntoQuotaConnessa(ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto, _
                                           ByVal tes As String, ByVal all As G2d.Allineamento, ByVal ang As Double, _
                                           ByVal info As String, ByVal col As Color) Implements ICadBlocco.AggiungiQuotaConnessa
        ' This private method implements the interface overload with text and forwards to
        ' LivAttAggiungiQuotaConnessa.
        Me.LivAttAggiungiQuotaConnessa(pt, pl, pq, tes, all, ang, info, col)
    End Sub 'aggiuntoQuotaConnessa

    Public Sub AggiungiQuotaConnessa(ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto, _
                                     ByVal tes As String, ByVal all As G2d.Allineamento, ByVal ang As Double, _
                                     ByVal info As String, ByVal col As Color, ByVal istqc As Integer) _
        Implements ICadBlocco.AggiungiQuotaConnessa

        'AggiungiQuotaConnessa
        m_liv.LivAttAggiungiQuotaConnessa(pt, pl, pq, tes, all, ang, istqc, info, col)

    End Sub 'AggiungiQuotaConnessa

    Public Sub AggiungiVettore(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal daco As Boolean, _
                               ByVal all As G2d.Allineamento, _
                               Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) _
        Implements ICadBlocco.AggiungiVettore

        'LivAttAggiungiVettore
        m_liv.LivAttAggiungiVettore(p, v, daco, all, m_ts(CadStile.TipologiaStile.Vettore), info, col)

    End Sub 'AggiungiVettore

    Public Sub AggiungiVettore(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal daco As Boolean, _
                               ByVal all As G2d.Allineamento, _
                               ByVal info As String, ByVal col As Color, ByVal istve As Integer) _
        Implements ICadBlocco.AggiungiVettore

        'LivAttAggiungiVettore
        m_liv.LivAttAggiungiVettore(p, v, daco, all, istve, info, col)

    End Sub 'AggiungiVettore

    ''' <summary>
    ''' (Proc) Aggiunge Vettore al Livello attivo
    ''' </summary>
    ''' <remarks>
    ''' - Utilizzata dall'implementazione di <see cref="ICadBlocco.AggiungiVettore"/> con testo
    ''' </remarks>
    Public Sub LivAttAggiungiVettore(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal daco As Boolean, _
                               ByVal tes As String, ByVal all As G2d.Allineamento, _
                               ByVal info As String, ByVal col As Color)
        'LivAttAggiungiVettore
        m_liv.LivAttAggiungiVettore(p, v, daco, tes, all, m_ts(CadStile.TipologiaStile.Vettore), info, col)

    End Sub 'LivAttAggiungiVettore

    ''' <summary>
    ''' (Proc) Aggiunge Vettore al Blocco 
    ''' </summary>
    ''' <remarks>
    ''' - Funzione privata, sinonimo di <see cref="LivAttAggiungiVettore"/>, utilizzata per implementare l'interfaccia
    ''' - Dichiarato utilizzando un alias (aggiuntoVettore) 
    ''' </remarks>
    Private Sub aggiuntoVettore(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal daco As Boolean, _
                                ByVal tes As String, ByVal all As G2d.Allineamento, _
                                Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) Implements ICadBlocco.AggiungiVettore
        ' This private method implements the interface overload with text and forwards to
        ' LivAttAggiungiVettore.
        Me.LivAttAggiungiVettore(p, v, daco, tes, all, info, col)
    End Sub 'aggiuntoVettore

    Public Sub AggiungiVettore(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal daco As Boolean, _
                               ByVal tes As String, ByVal all As G2d.Allineamento, _
                               ByVal info As String, ByVal col As Color, ByVal istve As Integer) _
        Implements ICadBlocco.AggiungiVettore

        'AggiungiVettore
        m_liv.LivAttAggiungiVettore(p, v, daco, tes, all, istve, info, col)

    End Sub 'AggiungiVettore

    Public Sub AggiungiScalaGraduata(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, _
                                     ByVal all As G2d.Allineamento, ByVal ang As Double, _
                                     ByVal tsg As Cad.TipoScalaGraduata, ByVal ps As Double, ByVal v0 As Double, ByVal v1 As Double, _
                                     ByVal info As String, ByVal col As Color) _
        Implements ICadBlocco.AggiungiScalaGraduata

        'LivAttAggiungiScalaGraduata
        m_liv.LivAttAggiungiScalaGraduata(p0, p1, all, ang, tsg, ps, v0, v1, m_ts(CadStile.TipologiaStile.ScalaGraduata), info, col)

    End Sub 'AggiungiScalaGraduata

    Public Sub AggiungiScalaGraduata(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, _
                                     ByVal all As G2d.Allineamento, ByVal ang As Double, _
                                     ByVal tsg As Cad.TipoScalaGraduata, ByVal ps As Double, ByVal v0 As Double, ByVal v1 As Double, _
                                     ByVal info As String, ByVal col As Color, _
                                     ByVal istsg As Integer) _
        Implements ICadBlocco.AggiungiScalaGraduata

        'LivAttAggiungiScalaGraduata
        m_liv.LivAttAggiungiScalaGraduata(p0, p1, all, ang, tsg, ps, v0, v1, istsg, info, col)

    End Sub 'AggiungiScalaGraduata

    Public Sub AggiungiGradienteTri(ByVal pg() As G2dPunto, ByVal cg() As Color, ByVal info As String, ByVal col As Color) _
        Implements ICadBlocco.AggiungiGradienteTri

        'LivAttAggiungiGradienteTri
        m_liv.LivAttAggiungiGradienteTri(pg, cg, m_ts(CadStile.TipologiaStile.Immagine), info, col)

    End Sub 'AggiungiGradienteTri

    Public Sub AggiungiGradienteTri(ByVal pg() As G2dPunto, ByVal cg() As Color, ByVal info As String, ByVal col As Color, ByVal istim As Integer) _
        Implements ICadBlocco.AggiungiGradienteTri

        'LivAttAggiungiGradienteTri
        m_liv.LivAttAggiungiGradienteTri(pg, cg, istim, info, col)

    End Sub 'AggiungiGradienteTri

    Public Sub AggiungiGradienteQuad(ByVal pg() As G2dPunto, ByVal cg() As Color, ByVal info As String, ByVal col As Color) _
        Implements ICadBlocco.AggiungiGradienteQuad

        'LivAttAggiungiGradienteQuad
        m_liv.LivAttAggiungiGradienteQuad(pg, cg, m_ts(CadStile.TipologiaStile.Immagine), info, col)

    End Sub 'AggiungiGradienteQuad

    Public Sub AggiungiGradienteQuad(ByVal pg() As G2dPunto, ByVal cg() As Color, ByVal info As String, ByVal col As Color, ByVal istim As Integer) _
        Implements ICadBlocco.AggiungiGradienteQuad

        'LivAttAggiungiGradienteQuad
        m_liv.LivAttAggiungiGradienteQuad(pg, cg, istim, info, col)

    End Sub 'AggiungiGradienteQuad

    Public Sub AggiungiMagliaTri(ByVal p() As G2dPunto, ByVal i() As Integer, ByVal ct() As Color, ByVal cv() As Double, ByVal info As String, ByVal col As Color) _
        Implements ICadBlocco.AggiungiMagliaTri

        'LivAttAggiungiMagliaTri
        m_liv.LivAttAggiungiMagliaTri(p, i, ct, cv, m_ts(CadStile.TipologiaStile.Maglia), info, col)

    End Sub 'AggiungiMagliaTri

    Public Sub AggiungiMagliaTri(ByVal p() As G2dPunto, ByVal i() As Integer, ByVal ct() As Color, ByVal cv() As Double, ByVal info As String, ByVal col As Color, ByVal istim As Integer) _
        Implements ICadBlocco.AggiungiMagliaTri

        'LivAttAggiungiMagliaTri
        m_liv.LivAttAggiungiMagliaTri(p, i, ct, cv, istim, info, col)

    End Sub 'AggiungiMagliaTri

    ''' <summary>
    ''' Aggiunge un blocco al livello attivo, aggiungendo anche tutti gli stili in esso contenuti.
    ''' </summary>
    ''' <param name="blc">Blocco da aggiungere.</param>
    Public Sub AggiungiBlocco(ByVal blc As CadBlocco)

        'LivAttAggiungiBlocco
        m_liv.LivAttAggiungiBlocco(blc)

    End Sub 'AggiungiBlocco

    ''' <summary>
    ''' (Proc) Aggiunge un elemento al livello attivo, anche senza copiare lo stile
    ''' </summary>
    ''' <remarks>    
    ''' - Implementa <see cref="ICadBlocco.AggiungiElemento"/>
    ''' - Non aggiunge automaticamente gli stili (<see cref="AggiungiBlocco"/>)
    ''' </remarks>
    ''' <param name="ele">Elemento da aggiungere.</param>
    Public Sub AggiungiElemento(ByVal ele As CadElemento) Implements ICadBlocco.AggiungiElemento
        'LivAttAggiungiElemento
        m_liv.LivAttAggiungiElemento(ele)
        Return

    End Sub 'AggiungiElemento


    Public Sub SvuotaLivelloAttivo() Implements ICadDisegno.SvuotaLivelloAttivo

        'LivAttSvuota
        m_liv.LivAttSvuota()

    End Sub 'SvuotaLivelloAttivo

    ''' <summary>
    ''' The style table is left untouched; SvuotaLivelliEStili also empties it.
    ''' </summary>
    Public Sub SvuotaLivelli() Implements ICadDisegno.SvuotaLivelli

        'LivEleElimina
        m_liv.LivEleElimina()

    End Sub 'SvuotaLivelli

    ''' <summary>
    ''' Elements are removed before the style table is emptied.
    ''' </summary>
    Public Sub SvuotaLivelliEStili() Implements ICadDisegno.SvuotaLivelliEStili

        'LivEleElimina
        m_liv.LivEleElimina()

        'StileEliminaTutti
        m_ts.Svuota()

    End Sub 'SvuotaLivelliEStili

    Public Sub SvuotaTutto(Optional ByVal soloele As Boolean = False) Implements ICadDisegno.SvuotaTutto

        'Livelli
        m_liv.Svuota()
        'Stili
        m_ts.Svuota()
        'Dimensioni e scala
        If Not soloele Then
            'resetScala
            m_dr = Cad.DimensioniReali.Personalizzato
            ' These defaults are the same as in the constructor, and the two places must be kept
            ' in sync. When soloele is True, scale, presets and background colour are kept and
            ' only the content is cleared.
            m_rsd = Cad.RapportoScala.Personalizzato
            m_tr_rf = New G2dTrasf
            m_tr_fr = New G2dTrasf
            m_tr_rf.ImpScala(0.1, 0.1)
            ' The inverse is recomputed after the new scale, as in the constructor, so sheet to
            ' real conversions stay consistent.
            m_tr_rf.Inversa(m_tr_fr)
            'colore di sfondo
            m_colsf = Color.White
        End If
        'Disegno modificato
        m_mod = True

    End Sub 'SvuotaTutto

    ''' <summary>
    ''' Restituisce il numero degli elementi visibili contenuti nei livelli visibili, a prescindere dal loro stato di selezione.
    ''' </summary>
    Public Function EleNumero() As Integer
        Return m_liv.LivEleNumero()
    End Function 'EleNumero 1

    ''' <summary>
    ''' Restituisce il numero degli elementi visibili contenuti nei livelli visibili che rispondono a un determinato stato.
    ''' </summary>
    ''' <param name="s">Stato degli elementi da considerare.</param>
    Public Function EleNumero(ByVal s As Cad.EleStato) As Integer
        Return m_liv.LivEleNumero(s)
    End Function 'EleNumero 2

    ''' <summary>
    ''' Restituisce il numero degli elementi visibili contenuti nel livello attivo, a prescindere dal loro stato di selezione.
    ''' </summary>
    Public Function LivAttEleNumero() As Integer
        Return m_liv.LivAttEleNumero()
    End Function 'LivAttEleNumero

    ''' <summary>
    ''' Only the levels are touched; styles used by the removed elements stay in m_ts until
    ''' Ripulisci runs, as Copia does.
    ''' </summary>
    Public Sub EleElimina(ByVal s As Cad.EleStato)
        'LivEleElimina
        m_liv.LivEleElimina(s)
    End Sub 'EleElimina

    Public Sub LivAttTrasforma(ByVal tr As G2dTrasf)

        'LivAttTrasforma
        m_liv.LivAttTrasforma(tr)

    End Sub 'LivAttTrasforma

    Public Sub EleTrasforma(ByVal tr As G2dTrasf, ByVal s As Cad.EleStato)

        'LivEleTrasforma
        m_liv.LivEleTrasforma(tr, s)

    End Sub 'EleTrasforma

    Public Sub LivAttDuplica(ByVal tr As G2dTrasf)

        'LivAttDuplica
        m_liv.LivAttDuplica(tr)

    End Sub 'LivAttDuplica

    Public Sub EleDuplica(ByVal tr As G2dTrasf, ByVal s As Cad.EleStato, ByVal ms As Boolean)
        'LivEleDuplica
        m_liv.LivEleDuplica(tr, s, ms)
    End Sub 'EleDuplica

    Public Sub LivAttColore(ByVal col As Color)
        'LivAttColore
        m_liv.LivAttColore(col)
    End Sub 'LivAttColore

    Public Sub EleColore(ByVal col As Color)

        'LivElecolore
        m_liv.LivEleColore(col)

    End Sub 'EleColore

    Public Sub EleColore(ByVal col As Color, ByVal s As Cad.EleStato)

        'LivEleColore
        m_liv.LivEleColore(col, s)

    End Sub 'EleColore

    Public Sub LivAttStileAssegna(ByVal ts As CadStile.TipologiaStile, ByVal i As Integer)

        'LivAttStileAssegna
        m_liv.LivAttStileAssegna(ts, i)

    End Sub 'LivAttStileAssegna

    Public Sub EleStileAssegna(ByVal ts As CadStile.TipologiaStile, ByVal i As Integer)

        'EleStileAssegna
        m_liv.LivEleStileAssegna(ts, i)

    End Sub 'EleStileAssegna

    Public Sub EleStileAssegna(ByVal ts As CadStile.TipologiaStile, ByVal i As Integer, ByVal s As Cad.EleStato)

        'EleStileAssegna
        m_liv.LivEleStileAssegna(ts, i, s)

    End Sub 'EleStileAssegna

    Public Sub LivAttAllineamento(ByVal al As G2d.Allineamento)

        'LivAttAllineamento
        m_liv.LivAttAllineamento(al)

    End Sub 'LivAttAllineamento

    Public Sub EleAllineamento(ByVal al As G2d.Allineamento)

        'LivEleAllineamento
        m_liv.LivEleAllineamento(al)

    End Sub 'EleAllineamento

    Public Sub EleAllineamento(ByVal al As G2d.Allineamento, ByVal s As Cad.EleStato)

        'LivEleAllineamento
        m_liv.LivEleAllineamento(al, s)

    End Sub 'EleAllineamento

    Public Sub LivAttAllineamento(ByVal ao As G2d.AllinOriz)

        'LivAttAllineamento
        m_liv.LivAttAllineamento(ao)

    End Sub 'LivAttAllineamento

    Public Sub EleAllineamento(ByVal ao As G2d.AllinOriz)

        'LivEleAllineamento
        m_liv.LivEleAllineamento(ao)

    End Sub 'EleAllineamento

    Public Sub EleAllineamento(ByVal ao As G2d.AllinOriz, ByVal s As Cad.EleStato)

        'LivEleAllineamento
        m_liv.LivEleAllineamento(ao, s)

    End Sub 'EleAllineamento

    Public Sub LivAttAllineamento(ByVal av As G2d.AllinVert)

        'LivAttAllineamento
        m_liv.LivAttAllineamento(av)

    End Sub 'LivAttAllineamento

    Public Sub EleAllineamento(ByVal av As G2d.AllinVert)

        'LivEleAllineamento
        m_liv.LivEleAllineamento(av)

    End Sub 'EleAllineamento

    Public Sub EleAllineamento(ByVal av As G2d.AllinVert, ByVal s As Cad.EleStato)

        'LivEleAllineamento
        m_liv.LivEleAllineamento(av, s)

    End Sub 'EleAllineamento

    ''' <summary>
    ''' Assegna il livello in tabella dato dall'indice <paramref name="i"/> a tutti gli elementi che rispondono allo
    ''' stato <paramref name="s"/>.
    ''' </summary>
    ''' <param name="i">Indice del livello (in tabella livelli).</param>
    ''' <param name="s">Stato degli elementi considerati.</param>
    Public Sub EleLivello(ByVal i As Integer, ByVal s As Cad.EleStato)
        'LivEleLivello
        m_liv.LivEleLivello(i, s)
    End Sub 'EleLivello 1

    ''' <summary>
    ''' Assegna il livello in tabella dato dal nome <paramref name="nome"/> a tutti gli elementi che rispondono allo
    ''' stato <paramref name="s"/>.
    ''' </summary>
    ''' <param name="nome">Nome del livello.</param>
    ''' <param name="s">Stato degli elementi considerati.</param>
    Public Sub EleLivello(ByVal nome As String, ByVal s As Cad.EleStato)
        'LivEleLivello
        m_liv.LivEleLivello(nome, s)
    End Sub 'EleLivello 2

    Public Sub EleDisegna(ByVal dis As WGdiDisegnatore, ByVal tr_fd As G2dTrasf, ByVal opv As Cad.OpzVista)
        'distinte di lavoro
        Dim opz As New Cad.OpzDisegno(m_colsf, opv)

        'disegno degli elementi
        m_liv.LivEleDisegna(dis, m_tr_rf, tr_fd, m_ts, opz)
        ' Nodes are drawn after the elements, so on the same device they appear on top of them.
        m_liv.LivEleDisegnaNodi(dis, m_tr_rf, tr_fd, opz)
    End Sub 'EleDisegna 1

    ''' <summary>
    ''' Only elements in state s are drawn, through the extra transform tr. Nodes are not drawn
    ''' here, unlike in the first overload.
    ''' </summary>
    Public Sub EleDisegna(ByVal dis As WGdiDisegnatore, ByVal tr_fd As G2dTrasf, _
                          ByVal tr As G2dTrasf, ByVal opv As Cad.OpzVista, ByVal s As Cad.EleStato)

        'crea gli oggetti di lavoro
        Dim tr_rd As G2dTrasf = m_tr_rf.Clone 'trasf. reale -> disegnatore
        ' m_tr_rf is cloned so the drawing's own transform stays unchanged. tr is composed on top
        ' of the real to sheet step for this drawing pass only.
        tr_rd.ComponiSeconda(tr) 'compone la trasformazione aggiuntiva
        Dim opz As New Cad.OpzDisegno(m_colsf, opv) 'distinte di lavoro

        'disegna gli elementi
        m_liv.LivEleDisegna(dis, tr_rd, tr_fd, m_ts, opz, s)

    End Sub 'EleDisegna 2

    ''' <summary>
    ''' Nodes only, with the same transforms and options as in EleDisegna.
    ''' </summary>
    Public Sub EleDisegnaNodi(ByVal dis As WGdiDisegnatore, ByVal tr_fd As G2dTrasf, ByVal opv As Cad.OpzVista)

        'distinte di lavoro
        Dim opz As New Cad.OpzDisegno(m_colsf, opv)

        'disegno dei nodi
        m_liv.LivEleDisegnaNodi(dis, m_tr_rf, tr_fd, opz)

    End Sub 'EleDisegnaNodi

    ''' <summary>
    ''' Disegna gli elementi visibili su un foglio virtuale in stampa.
    ''' </summary>
    ''' <param name="dis">Disegnatore.</param>
    Public Sub EleStampa(ByVal dis As WGdiDisegnatore, ByVal tr_fd As G2dTrasf, ByVal colsf As Color, ByVal opv As Cad.OpzVista)

        'crea gli objects di lavoro
        Dim opz As New Cad.OpzDisegno(colsf, opv) 'distinte di lavoro

        'disegna gli elementi
        m_liv.LivEleStampa(dis, m_tr_rf, tr_fd, m_ts, opz)

    End Sub 'EleStampa

    ''' <summary>
    ''' All element output is written between AvviaScrittura and TerminaScrittura, using real to
    ''' sheet positions and the style table.
    ''' </summary>
    Public Sub EleEsporta(ByVal sc As ICadDxf, ByVal opz As Cad.OpzEsportaDxf)

        'Apre la sessione di scrittura.
        sc.AvviaScrittura()

        'Scrive le informazioni.
        m_liv.LivEleEsporta(sc, opz, m_tr_rf, m_ts)

        'Chiude la sessione di scrittura.
        sc.TerminaScrittura()

    End Sub 'EleEsporta

    ''' <summary>
    ''' Restituisce l'estensione degli elementi visibili in un foglio virtuale non selezionati.
    ''' </summary>
    ''' <param name="dis">Disegnatore.</param>
    Public Function EleLimitiFoglio(ByVal dis As WGdiDisegnatore, ByVal st As String, ByVal ug As Boolean) As G2dRett
        ' Limits are in sheet coordinates because m_tr_rf is passed. EleLimitiReale converts them.
        Return m_liv.LivEleLimiti(st, ug, dis, m_tr_rf, m_ts)
    End Function 'EleLimitiFoglio

    ''' <summary>
    ''' Restituisce l'estensione degli elementi visibili in un foglio reale non selezionati.
    ''' </summary>
    ''' <param name="dis">Disegnatore.</param>
    Public Function EleLimitiReale(ByVal dis As WGdiDisegnatore, ByVal st As String, ByVal ug As Boolean) As G2dRett
        Dim ret As G2dRett = EleLimitiFoglio(dis, st, ug)
        ' The limits are found on the sheet and then mapped back to real coordinates with the
        ' stored inverse.
        ret.Trasforma(m_tr_fr)
        Return ret
    End Function 'EleLimitiReale

    ''' <summary>
    ''' Restituisce i punti estremi degli elementi visibili in un foglio virtuale non selezionati.
    ''' </summary>
    ''' <param name="dis">Disegnatore.</param>
    Public Sub EleEstremiFoglio(ByVal dis As WGdiDisegnatore, ByVal dir As G2dVettore, _
                                ByVal st As String, ByVal ug As Boolean, _
                                ByRef est0 As G2dPunto, ByRef est1 As G2dPunto)

        'Calcola gli estremi degli elementi visibili non selezionati.

        m_liv.LivEleEstremi(dir, st, ug, dis, m_tr_rf, m_ts, est0, est1)

    End Sub 'EleEstremiFoglio 

    ''' <summary>
    ''' Restituisce i punti estremi degli elementi visibili in un foglio reale non selezionati.
    ''' </summary>
    ''' <param name="dis">Disegnatore.</param>
    Public Sub EleEstremiReale(ByVal dis As WGdiDisegnatore, ByVal dir As G2dVettore, _
                               ByVal st As String, ByVal ug As Boolean, _
                               ByRef est0 As G2dPunto, ByRef est1 As G2dPunto)

        'Calcola gli estremi degli elementi visibili non selezionati.

        'Trasforma la direzione nel sistema foglio.
        dir = m_tr_rf.Trasforma(dir)
        'Trova gli estremi della proiezione degli elementi sulla direzione desiderata,
        'seguendo una linea perpendicolare a essa.
        EleEstremiFoglio(dis, dir, st, ug, est0, est1)
        'Trasforma gli estremi nel sistema reale.
        est0 = m_tr_fr.Trasforma(est0)
        ' The search runs on the sheet, so dir is first converted with m_tr_rf and both extremes
        ' are brought back with m_tr_fr. dir is ByVal, so the caller's variable is not reassigned.
        est1 = m_tr_fr.Trasforma(est1)

    End Sub 'EleEstremiReale

    ''' <summary>
    ''' Esegue la disposizione equispaziata di elementi visibili non selezionati.
    ''' </summary>
    ''' <param name="dis">Disegnatore.</param>
    ''' <param name="s">Stringa indicante gli elementi di riferimento.</param>
    ''' <param name="ug">Se False il confronto tiene conto di maiuscolo/minuscolo.</param>
    ''' <param name="iliv">Indice del livello della stringa.</param>
    ''' <param name="dir">Direzione di disposizione.</param>
    ''' <param name="ddir">Piccolo spostamento da apportare in direzione trasversale agli elementi.</param>
    ''' <returns>Spostamenti subiti dagli elementi.</returns>
    Public Function EleDisponi( _
                ByVal dis As WGdiDisegnatore, _
                ByVal s() As String, ByVal ug As Boolean, ByVal iliv As Integer, _
                ByVal dir As G2dVettore, ByVal ddir As Double _
         ) As G2dVettore()

        'Effettua la disposizione equispaziata di elementi visibili non selezionati a seconda della direzione data.

        Return m_liv.EleDisponi(s, ug, iliv, dir, ddir, dis, m_tr_rf, m_ts)

    End Function 'EleDisponi

    Public Function EleAllinea( _
            ByVal dis As WGdiDisegnatore, _
                ByVal s() As String, ByVal ug As Boolean, ByVal iliv As Integer, _
            ByVal pun As G2dPunto, ByVal dir As G2dVettore, ByVal ddir As Double _
        ) As G2dVettore()

        'Effettua l'allineamento equispaziato di elementi visibili non selezionati a seconda di un punto e di una direzione.

        Return m_liv.EleAllinea(s, ug, iliv, pun, dir, ddir, dis, m_tr_rf, m_ts)

    End Function 'EleAllinea

    Public Sub NodiBlocca(ByVal n As CadNodi, ByVal pr As G2dPunto)

        'Blocca eventuali nodi di elementi non selezionati in un punto.

        n.BloccaNodi(m_liv, pr)

    End Sub 'NodiBlocca

    Public Sub NodiSblocca(ByVal n As CadNodi)

        'Sblocca eventuali nodi.

        n.SbloccaNodi(m_liv)

    End Sub 'NodiSblocca

    ''' <summary>
    ''' Sposta i nodi eventualmente bloccati in un punto.
    ''' </summary>
    ''' <param name="nbl">Nodi bloccati.</param>
    ''' <param name="pr">Punto.</param>
    Public Sub NodiSposta(ByVal nbl As CadNodi, ByVal pr As G2dPunto)

        nbl.SpostaNodiBloccati(m_liv, pr)

    End Sub 'NodiSposta

    Public Sub NodiDisegna(ByVal nbl As CadNodi, ByVal pr As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_fd As G2dTrasf, ByVal opv As Cad.OpzVista)

        'distinte di lavoro
        Dim opz As New Cad.OpzDisegno(m_colsf, opv)

        'disegna la posizione dei nodi bloccati
        nbl.DisegnaNodiBloccati(m_liv, pr, dis, m_tr_rf, tr_fd, m_ts, opz)

    End Sub 'NodiDisegna

    ''' <summary>
    ''' Trasforma un punto dal sistema foglio al sistema disegnatore.
    ''' </summary>
    ''' <param name="pf">Punto nel sistema foglio.</param>
    ''' <param name="tr_fd">Trasformazione foglio -> disegnatore.</param>
    ''' <returns>Punto nel sistema disegnatore.</returns>
    Public Function PuntoDisegnatoreDaFoglio(ByVal pf As G2dPunto, ByVal tr_fd As G2dTrasf) As G2dPunto
        ' Does not depend on the drawing scale; only tr_fd is applied.
        Return tr_fd.Trasforma(pf) 'trasforma il punto
    End Function 'PuntoDisegnatoreDaFoglio

    ''' <summary>
    ''' Trasforma una lunghezza dal sistema foglio al sistema disegnatore.
    ''' </summary>
    ''' <param name="lf">Lunghezza nel sistema foglio.</param>
    ''' <param name="tr_fd">Trasformazione foglio -> disegnatore.</param>
    ''' <returns>Lunghezza nel sistema disegnatore.</returns>
    Public Function LunghezzaDisegnatoreDaFoglio(ByVal lf As Double, ByVal tr_fd As G2dTrasf) As Double
        Return tr_fd.Trasforma(lf) 'trasforma la lunghezza
    End Function 'LunghezzaDisegnatoreDaFoglio

    ''' <summary>
    ''' Trasforma un punto dal sistema reale al sistema disegnatore.
    ''' </summary>
    ''' <param name="pr">Punto nel sistema reale.</param>
    ''' <param name="tr_fd">Trasformazione foglio -> disegnatore.</param>
    ''' <returns>Punto nel sistema disegnatore.</returns>
    Public Function PuntoDisegnatoreDaReale(ByVal pr As G2dPunto, ByVal tr_fd As G2dTrasf) As G2dPunto
        ' Real to sheet goes through m_tr_rf, then sheet to device through tr_fd. The order
        ' matters because each transform expects input in its own system.
        Return tr_fd.Trasforma(m_tr_rf.Trasforma(pr)) 'trasforma il punto
    End Function 'PuntoDisegnatoreDaReale

    ''' <summary>
    ''' Trasforma una lunghezza dal sistema reale al sistema disegnatore.
    ''' </summary>
    ''' <param name="lr">Lunghezza nel sistema reale.</param>
    ''' <param name="tr_fd">Trasformazione foglio -> disegnatore.</param>
    ''' <returns>Lunghezza nel sistema disegnatore.</returns>
    Public Function LunghezzaDisegnatoreDaReale(ByVal lr As Double, ByVal tr_fd As G2dTrasf) As Double
        ' Same chain for lengths. Example with scale 0.1 and a tr_fd that doubles: 1000 real
        ' becomes 100 on the sheet and 200 on the device.
        Return tr_fd.Trasforma(m_tr_rf.Trasforma(lr)) 'trasforma la lunghezza
    End Function 'LunghezzaDisegnatoreDaReale

    ''' <summary>
    ''' Trasforma un punto dal sistema reale al sistema foglio.
    ''' </summary>
    ''' <param name="pr">Punto nel sistema reale.</param>
    ''' <returns>Punto nel sistema foglio.</returns>
    Public Function PuntoFoglioDaReale(ByVal pr As G2dPunto) As G2dPunto
        Return m_tr_rf.Trasforma(pr) 'trasforma il punto
    End Function 'PuntoFoglioDaReale

    ''' <summary>
    ''' Trasforma una lunghezza dal sistema reale al sistema foglio.
    ''' </summary>
    ''' <param name="lr">Lunghezza nel sistema reale.</param>
    ''' <returns>Lunghezza nel sistema foglio.</returns>
    Public Function LunghezzaFoglioDaReale(ByVal lr As Double) As Double Implements ICadDisegno.LunghezzaFoglioDaReale
        ' Example with scale 0.1: 500 real becomes 50 on the sheet.
        Return m_tr_rf.Trasforma(lr) 'trasforma la lunghezza
    End Function 'LunghezzaFoglioDaReale

    ''' <summary>
    ''' Trasforma una lunghezza dal sistema stile al sistema foglio.
    ''' </summary>
    ''' <param name="ls">Lunghezza nel sistema stile.</param>
    ''' <param name="ds">Dimensione a cui fa riferimento l'unità di misura.</param>
    ''' <returns>Lunghezza nel sistema foglio.</returns>
    Public Function LunghezzaFoglioDaStile(ByVal ls As Double, ByVal ds As Cad.DimensioniStile) As Double Implements ICadDisegno.LunghezzaFoglioDaStile
        ' The factor comes from m_tr_rf, so lengths given in style units follow the current
        ' drawing scale.
        Return Cad.LunghezzaFoglioDaStile(ls, ds, m_tr_rf.MatScalaMediata) 'trasforma la lunghezza
    End Function 'LunghezzaFoglioDaStile

    ''' <summary>
    ''' Trasforma un punto dal sistema disegnatore al sistema reale.
    ''' </summary>
    ''' <param name="pd">Punto nel sistema disegnatore.</param>
    ''' <param name="tr_df">Trasformazione disegnatore -> foglio.</param>
    ''' <returns>Punto nel sistema reale.</returns>
    Public Function PuntoReale(ByVal pd As G2dPunto, ByVal tr_df As G2dTrasf) As G2dPunto
        ' tr_df must map device to sheet, the inverse of the tr_fd taken by the other methods.
        ' Passing tr_fd here would give wrong points.
        Return m_tr_fr.Trasforma(tr_df.Trasforma(pd)) 'trasforma il punto
    End Function 'PuntoReale

    ''' <summary>
    ''' Trasforma una lunghezza dal sistema disegnatore al sistema reale.
    ''' </summary>
    ''' <param name="ld">Lunghezza nel sistema disegnatore.</param>
    ''' <param name="tr_df">Trasformazione disegnatore -> foglio.</param>
    ''' <returns>Lunghezza nel sistema reale.</returns>
    Public Function LunghezzaReale(ByVal ld As Double, ByVal tr_df As G2dTrasf) As Double
        ' tr_df must map device to sheet, as in PuntoReale.
        Return m_tr_fr.Trasforma(tr_df.Trasforma(ld)) 'trasforma la lunghezza
    End Function 'LunghezzaReale

    ''' <summary>
    ''' Trasforma un punto dal sistema foglio al sistema reale.
    ''' </summary>
    ''' <param name="pf">Punto nel sistema foglio.</param>
    ''' <returns>Punto nel sistema reale.</returns>
    Public Function PuntoRealeDaFoglio(ByVal pf As G2dPunto) As G2dPunto
        ' The stored inverse is used instead of inverting on each call, which relies on m_tr_fr
        ' being kept in step with m_tr_rf.
        Return m_tr_fr.Trasforma(pf) 'trasforma il punto
    End Function 'PuntoRealeDaFoglio

    ''' <summary>
    ''' Trasforma una lunghezza dal sistema foglio al sistema reale.
    ''' </summary>
    ''' <param name="lf">Lunghezza nel sistema foglio.</param>
    ''' <returns>Lunghezza nel sistema reale.</returns>
    Public Function LunghezzaRealeDaFoglio(ByVal lf As Double) As Double Implements ICadDisegno.LunghezzaRealeDaFoglio
        ' Example with scale 0.1: 50 on the sheet becomes 500 real.
        Return m_tr_fr.Trasforma(lf) 'trasforma la lunghezza
    End Function 'LunghezzaRealeDaFoglio

    ''' <summary>
    ''' Trasforma una lunghezza dal sistema stile al sistema reale.
    ''' </summary>
    ''' <param name="ls">Lunghezza nel sistema stile.</param>
    ''' <param name="ds">Dimensione a cui fa riferimento l'unità di misura.</param>
    ''' <returns>Lunghezza nel sistema reale.</returns>
    Public Function LunghezzaRealeDaStile(ByVal ls As Double, ByVal ds As Cad.DimensioniStile) As Double Implements ICadDisegno.LunghezzaRealeDaStile
        ' The factor comes from m_tr_rf, as in LunghezzaFoglioDaStile.
        Return Cad.LunghezzaRealeDaStile(ls, ds, m_tr_rf.MatScalaMediata) 'trasforma la lunghezza
    End Function 'LunghezzaRealeDaStile

    ''' <summary>
    ''' Calcola e assegna il flag modificato.
    ''' </summary>
    ''' <param name="reimposta">Se True il flag modificato del disegno viene azzerato.</param>
    ''' <returns>Flag modificato nel disegno.</returns>
    Private Function CalcolaModificato(Optional ByVal reimposta As Boolean = True) As Boolean

        'Calcola il flag di avvenuta modifica.

        'preleva il valore corrente
        Dim mod0 As Boolean = m_mod

        'reimposta il vaore del flag dove richiesto
        If reimposta Then
            ' The flag is cleared before the check, so it is reset even when the method returns
            ' True.
            m_mod = False
        End If

        'valuta se è già stata rilevata una modifica
        If mod0 Then
            ' When this drawing's own flag was already set, the levels are not queried at all;
            ' m_liv.Modificato runs only when the flag was clear.
            Return True
        End If

        'valuta se è avvenuta una modifica in disegno
        Return m_liv.Modificato(True)

    End Function 'CalcolaModificato 

#End Region  'Livelli

#Region " Funzioni e procedure Private "

    ''' <summary>
    ''' Seleziona tutti gli elementi visibili per cui la condizione evidenziata risulta Vera.
    ''' </summary>
    ''' <param name="c">Condizione che deve essere soddisfatta.</param>
    ''' <param name="mcs">Modalità combinata tra stato attuale della selezione e nuova selezione.</param>
    ''' <param name="s">Identifica lo stato di selezione.</param>
    Private Function Seleziona(ByVal c As ICadCondizione, ByVal mcs As Cad.MCSelezione, ByVal s As Cad.EleStato) As Integer

        'Seleziona gli elementi compresi nei livelli visibili in base a una condizione generica.

        Select Case mcs
            ' A mode matching none of the three cases leaves the Select without a Return, so the
            ' function yields 0, the Integer default.
            Case Cad.MCSelezione.Unione
                'unione: seleziona gli elementi compresi nei Livelli visibili in base a una condizione generica
                'e gli elementi già selezionati dopo aver applicato una nuova eventuale condizione per questi ultimi
                Return m_liv.SelCreaUnisci(c, s)
            ' The count from the level table is negated here and in the exclusion case, but not in
            ' the union case. Keep this sign rule the same in the level-specific overload and in
            ' SelezionaUno.
            Case Cad.MCSelezione.Intersezione
                'intersezione: seleziona gli elementi, dopo aver adottato una nuova eventuale condizione generica,
                'che sono già selezionati tra quelli compresi nei livelli visibili
                Return -m_liv.SelCreaInterseca(c, s)
            Case Cad.MCSelezione.Esclusione
                'esclusione: seleziona gli elementi già selezionati, tra quelli compresi nei Livelli visibili,
                'che non alla nuova eventuale condizione generica applicata
                Return -m_liv.SelCreaEscludi(c, s)
            Case Cad.MCSelezione.Nuova
                SelNessuno(s) : Return m_liv.SelCreaUnisci(c, s)
        End Select

    End Function 'Seleziona 1

    ''' <summary>
    ''' Seleziona tutti gli elementi, in uno specifico livello visibile, per cui la condizione evidenziata risulta Vera.
    ''' </summary>
    ''' <param name="c">Condizione che deve essere soddisfatta.</param>
    ''' <param name="mcs">Modalità combinata tra stato attuale della selezione e nuova selezione.</param>
    ''' <param name="s">Identifica lo stato di selezione.</param>
    Private Function Seleziona(ByVal c As ICadCondizione, ByVal mcs As Cad.MCSelezione, ByVal iliv As Integer, ByVal s As Cad.EleStato) As Integer

        'Seleziona gli elementi compresi nei Livelli visibili in base a una condizione generica

        Select Case mcs
            ' Same three modes as the overload above, limited to the level with index iliv. An
            ' unmatched mode again returns 0.
            Case Cad.MCSelezione.Unione
                'unione: seleziona gli elementi compresi tra quelli nel Livello dato in base a una condizione generica
                'e gli elementi già selezionati dopo aver applicato una nuova eventuale condizione per questi ultimi
                Return m_liv.SelCreaUnisci(iliv, c, s)
            ' Negated as in the overload above, unlike the union case.
            Case Cad.MCSelezione.Intersezione
                'intersezione: seleziona gli elementi, dopo aver adottato una nuova eventuale condizione generica,
                'che sono già selezionati tra quelli compresi nel Livello dato
                Return -m_liv.SelCreaInterseca(iliv, c, s)
            Case Cad.MCSelezione.Esclusione
                'esclusione: seleziona gli elementi già selezionati, tra quelli compresi nel Livello dato,
                'che non alla nuova eventuale condizione generica applicata
                Return -m_liv.SelCreaEscludi(iliv, c, s)
            Case Cad.MCSelezione.Nuova
                SelNessuno(s) : Return m_liv.SelCreaUnisci(iliv, c, s)
        End Select

    End Function 'Seleziona 2

    ''' <summary>
    ''' Seleziona un elemento tra quelli con stato visibile in base a una condizione generica.
    ''' </summary>
    ''' <param name="r">Condizione usata per confrontare quelli con stato visibile, alla ricerca del primo che la rispetta.</param>
    ''' <param name="mcs">Modalità combinata tra stato attuale della selezione e nuova selezione.</param>
    ''' <param name="s">Identifica lo stato di selezione.</param>
    Private Function SelezionaUno(ByVal r As ICadRicerca, ByVal mcs As Cad.MCSelezione, ByVal s As Cad.EleStato) As Integer

        'Seleziona un elemento compreso all'interno dei livelli visibili in base a una condizione generica

        Select Case mcs
            ' Single element variant: r stops at the first match instead of testing a condition on
            ' every element. An unmatched mode returns 0.
            Case Cad.MCSelezione.Unione
                'Unione: seleziona l'Elemento visibile rispettando la condizione generica o è già selezionato.
                Return m_liv.SelUnoUnisci(r, s)
            ' Negated as in Seleziona, unlike the union case.
            Case Cad.MCSelezione.Intersezione
                'Intersezione: seleziona l'Elemento se è già selezionato e rispetta la nuova eventuale condizione generica.
                Return -m_liv.SelUnoInterseca(r, s)
            Case Cad.MCSelezione.Esclusione
                'Esclusione: esclude l'Elemento dalla selezione in base alla nuova eventuale condizione generica.
                Return -m_liv.SelUnoEscludi(r, s)
            Case Cad.MCSelezione.Nuova
                SelNessuno(s) : Return m_liv.SelUnoUnisci(r, s)
        End Select

    End Function 'SelezionaUno

    ''' <summary>
    ''' Segnala la modifica della tabella degli stili.
    ''' </summary>
    ''' <param name="sender">Mittente.</param>
    ''' <param name="e">Dati dell'evento.</param>
    Private Sub m_ts_StileAggiunto( _
            ByVal sender As Object, ByVal e As ICadStili.StileAggiuntoEventArgs _
        ) Handles m_ts.StileAggiunto

        'ha aggiunto uno stile

        'segnala la modifica
        m_mod = True

    End Sub 'm_ts_StileAggiunto

    ''' <summary>
    ''' Segnala la modifica della tabella degli stili.
    ''' </summary>
    ''' <param name="sender">Mittente.</param>
    ''' <param name="e">Dati dell'evento.</param>
    Private Sub m_ts_StileEliminato( _
            ByVal sender As Object, ByVal e As ICadStili.StileEliminatoEventArgs _
        ) Handles m_ts.StileEliminato

        'Ha rimosso uno stile.

        'Aggiorna in tutti i Livelli e gli Elementi i riferimenti allo stile eliminato.
        m_liv.LivEleStileElimina(e.Tipologia, e.Indice)

        'segnala la modifica
        m_mod = True

    End Sub 'm_ts_StileEliminato

    ''' <summary>
    ''' Segnala la modifica della tabella degli stili.
    ''' </summary>
    ''' <param name="sender">Mittente.</param>
    ''' <param name="e">Dati dell'evento.</param>
    Private Sub m_ts_StileModificato( _
            ByVal sender As Object, ByVal e As ICadStili.StileModificatoEventArgs _
        ) Handles m_ts.StileModificato

        'ha modificato uno stile

        'segnala la modifica
        m_mod = True

    End Sub 'm_ts_StileModificato

    ''' <summary>
    ''' Segnala la modifica della tabella degli stili.
    ''' </summary>
    ''' <param name="sender">Mittente.</param>
    ''' <param name="e">Dati dell'evento.</param>
    Private Sub m_ts_StiliResettati(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_ts.StiliResettati

        'ha resettato gli stili

        'sostituisce lo stile attivo nei livelli con quello predefinito, nel caso il proprietario dello stile lo avesse eliminato
        m_liv.LivEleStileAssegna(CadStile.TipologiaStile.Tratteggio, 0)
        ' Index 0 is assigned as the fallback for each listed type, so no element keeps an index
        ' into styles that the reset may have removed.
        m_liv.LivEleStileAssegna(CadStile.TipologiaStile.Retino, 0)
        m_liv.LivEleStileAssegna(CadStile.TipologiaStile.Testo, 0)
        m_liv.LivEleStileAssegna(CadStile.TipologiaStile.Quota, 0)
        m_liv.LivEleStileAssegna(CadStile.TipologiaStile.QuotaConnessa, 0)
        m_liv.LivEleStileAssegna(CadStile.TipologiaStile.Vettore, 0)
        m_liv.LivEleStileAssegna(CadStile.TipologiaStile.ScalaGraduata, 0)
        m_liv.LivEleStileAssegna(CadStile.TipologiaStile.Immagine, 0)
        m_liv.LivEleStileAssegna(CadStile.TipologiaStile.Maglia, 0)

        'segnala la modifica
        m_mod = True

    End Sub 'm_ts_StiliResettati

#End Region  'Funzioni e procedure Private

#End Region 'Codice


End Class
