Imports System.Xml

Imports MideVan.Geo

''' <summary>
''' Contiene tutti i dati relativi ad un problema di calcolo di pali
''' soggetti a forze orizzontali e verticali.
''' </summary>
<Serializable> Public NotInheritable Class ModPaliSolDati : Inherits ModDati

    'Campi privati
    '=============

    ''' <summary>
    ''' Pali
    ''' </summary>
    Private m_pal As List(Of ModPaliSol.ModPalo)

    ''' <summary>
    ''' Terreno
    ''' </summary>
    Private m_ter As ModPaliSol.ModTerreno

    ''' <summary>
    ''' Sollecitazioni
    ''' </summary>
    Private m_sol As ModPaliSol.ModSollecitazioni

    'Costruttore
    '===========

    ''' <summary>
    ''' Costruttore
    ''' </summary>
    Public Sub New()

        'Crea lista pali
        m_pal = New List(Of ModPaliSol.ModPalo)(9)
        ' A new object holds nine default piles on a 3x3 grid centred on the origin, with spacing
        ' 140 in x and 120 in y. Within each x column, index runs from y = 120 down to -120, so
        ' pile 4 is the centre. The count and the indices 0..8 below must change together.
        m_pal.Add(New ModPaliSol.ModPalo)
        m_pal.Add(New ModPaliSol.ModPalo)
        m_pal.Add(New ModPaliSol.ModPalo)
        m_pal.Add(New ModPaliSol.ModPalo)
        m_pal.Add(New ModPaliSol.ModPalo)
        m_pal.Add(New ModPaliSol.ModPalo)
        m_pal.Add(New ModPaliSol.ModPalo)
        m_pal.Add(New ModPaliSol.ModPalo)
        m_pal.Add(New ModPaliSol.ModPalo)

        'Definisce posizione dei pali
        Me(0).x0 = -140.0
        Me(0).y0 = 120.0
        Me(1).x0 = -140.0
        Me(1).y0 = 0.0
        Me(2).x0 = -140.0
        Me(2).y0 = -120.0
        Me(3).x0 = 0.0
        Me(3).y0 = 120.0
        Me(4).x0 = 0.0
        Me(4).y0 = 0.0
        Me(5).x0 = 0.0
        Me(5).y0 = -120.0
        Me(6).x0 = 140.0
        Me(6).y0 = 120.0
        Me(7).x0 = 140.0
        Me(7).y0 = 0.0
        Me(8).x0 = 140.0
        Me(8).y0 = -120.0

        'Crea terreno
        m_ter = New ModPaliSol.ModTerreno

        'crea sollecitazioni
        m_sol = New ModPaliSol.ModSollecitazioni

    End Sub

    'Proprietà: Campi privati
    '========================

    ''' <summary>
    ''' Pali
    ''' </summary>
    Default Friend Property Palo(ByVal i As Integer) As ModPaliSol.ModPalo
        Get
            ' The index goes straight to the list. Anything outside 0..Count-1 throws
            ' ArgumentOutOfRangeException.
            Return m_pal(i)
        End Get
        Set(ByVal value As ModPaliSol.ModPalo)
            m_pal(i) = value
        End Set
    End Property

    ''' <summary>
    ''' Pali
    ''' </summary>
    Friend Property Pali() As List(Of ModPaliSol.ModPalo)
        Get
            Return m_pal
        End Get
        Set(ByVal value As List(Of ModPaliSol.ModPalo))
            ' Replaces the list reference without SegnalaModifica or ControllaDatoInserito, and
            ' the caller keeps sharing the list it passed in.
            m_pal = value
        End Set
    End Property


    ''' <summary>
    ''' Terreno
    ''' </summary>
    Friend Property Terreno() As ModPaliSol.ModTerreno
        Get
            Return m_ter
        End Get
        Set(ByVal Value As ModPaliSol.ModTerreno)
            ' Like Pali, this setter and Sollecitazioni's neither flag a modification nor re-run
            ' the check.
            m_ter = Value
        End Set
    End Property


    ''' <summary>
    ''' Sollecitazioni
    ''' </summary>
    Friend Property Sollecitazioni() As ModPaliSol.ModSollecitazioni
        Get
            Return m_sol
        End Get
        Set(ByVal Value As ModPaliSol.ModSollecitazioni)
            m_sol = Value
        End Set
    End Property


    'Proprietà: Pali
    '===============

    ''' <summary>
    ''' Numero totale di pali
    ''' </summary>
    Public Property PalNumero() As Integer
        Get
            Return m_pal.Count
        End Get
        Set(ByVal value As Integer)
            ' Assigning the current count returns before SegnalaModifica, so the object is not
            ' marked modified. Every setter below follows the same pattern.
            If m_pal.Count = value Then Exit Property

            'Rimuove gli elementi in eccesso
            If m_pal.Count > value Then
                ' Shrinking drops piles from the end, so lower indices keep their data. A negative
                ' value makes RemoveRange throw ArgumentOutOfRangeException. Zero empties the
                ' list, which EseguiControllo then reports as an error.
                m_pal.RemoveRange(value, m_pal.Count - value)
                'Aggiunge elementi vuoti
            Else
                Do While m_pal.Count <> value
                    ' Growing appends piles with default fields, not copies of existing ones.
                    m_pal.Add(New ModPaliSol.ModPalo)
                Loop
            End If

            'segnala modifica
            SegnalaModifica()
            ControllaDatoInserito()

        End Set
    End Property


    ''' <summary>
    ''' Modulo elastico del palo i
    ''' </summary>
    Public Property PalModEl(ByVal i As Integer) As Double
        Get
            Return Me(i).ModEl
        End Get
        Set(ByVal Value As Double)
            ' The comparison is exact. NaN never equals itself, so assigning NaN always counts as
            ' a change.
            If Value = Me(i).ModEl Then Exit Property

            Me(i).ModEl = Value

            'segnala modifica
            SegnalaModifica()
            ControllaDatoInserito()

        End Set
    End Property

    ''' <summary>
    ''' Coefficiente di Poisson del palo i
    ''' </summary>
    Public Property PalCoeffPoisson(ByVal i As Integer) As Double
        Get
            Return Me(i).CoeffPoisson
        End Get
        Set(ByVal Value As Double)
            If Value = Me(i).CoeffPoisson Then Exit Property

            Me(i).CoeffPoisson = Value

            'segnala modifica
            SegnalaModifica()
            ControllaDatoInserito()

        End Set
    End Property

    ''' <summary>
    ''' Diametro del palo i
    ''' </summary>
    Public Property PalDiametro(ByVal i As Integer) As Double
        Get
            Return Me(i).Diametro
        End Get
        Set(ByVal Value As Double)
            If Value = Me(i).Diametro Then Exit Property

            Me(i).Diametro = Value

            'segnala modifica
            SegnalaModifica()
            ControllaDatoInserito()

        End Set
    End Property

    ''' <summary>
    ''' Lunghezza del palo i
    ''' </summary>
    Public Property PalLunghezza(ByVal i As Integer) As Double
        Get
            Return Me(i).Lunghezza
        End Get
        Set(ByVal Value As Double)
            If Value = Me(i).Lunghezza Then Exit Property

            Me(i).Lunghezza = Value

            'segnala modifica
            SegnalaModifica()
            ControllaDatoInserito()

        End Set
    End Property

    ''' <summary>
    ''' Angolo antiorario di installazione del palo i
    ''' rispetto all'asse x (0..360)
    ''' </summary>
    Public Property PalBeta(ByVal i As Integer) As Double
        Get
            Return Me(i).Beta
        End Get
        Set(ByVal Value As Double)
            If Value = Me(i).Beta Then Exit Property

            Me(i).Beta = Value

            'segnala modifica
            SegnalaModifica()
            ControllaDatoInserito()

        End Set
    End Property

    ''' <summary>
    ''' Angolo di installazione del palo i
    ''' rispetto alla verticale(0..90)
    ''' </summary>
    Public Property PalTeta(ByVal i As Integer) As Double
        Get
            Return Me(i).Teta
        End Get
        Set(ByVal Value As Double)
            If Value = Me(i).Teta Then Exit Property

            Me(i).Teta = Value

            'segnala modifica
            SegnalaModifica()
            ControllaDatoInserito()

        End Set
    End Property

    ''' <summary>
    ''' X0 pie del palo i
    ''' </summary>
    Public Property PalX0(ByVal i As Integer) As Double
        Get
            Return Me(i).x0
        End Get
        Set(ByVal Value As Double)
            If Value = Me(i).x0 Then Exit Property

            Me(i).x0 = Value

            'segnala modifica
            SegnalaModifica()
            ControllaDatoInserito()

        End Set
    End Property

    ''' <summary>
    ''' Y0 pie del palo i
    ''' </summary>
    Public Property PalY0(ByVal i As Integer) As Double
        Get
            Return Me(i).y0
        End Get
        Set(ByVal Value As Double)
            If Value = Me(i).y0 Then Exit Property

            Me(i).y0 = Value

            'segnala modifica
            SegnalaModifica()
            ControllaDatoInserito()

        End Set
    End Property

    ''' <summary>
    ''' Z0 pie del palo i
    ''' </summary>
    Public Property PalZ0(ByVal i As Integer) As Double
        Get
            Return Me(i).z0
        End Get
        Set(ByVal Value As Double)
            If Value = Me(i).z0 Then Exit Property

            Me(i).z0 = Value

            'segnala modifica
            SegnalaModifica()
            ControllaDatoInserito()

        End Set
    End Property


    ''' <summary>
    ''' Palo i incernierato in testa ascendente ?
    ''' </summary>
    Public Property PalIncernierato(ByVal i As Integer) As Boolean
        Get
            Return Me(i).Incernierato
        End Get
        Set(ByVal Value As Boolean)
            If Value = Me(i).Incernierato Then Exit Property

            Me(i).Incernierato = Value

            'segnala modifica
            SegnalaModifica()
            ControllaDatoInserito()

        End Set
    End Property


    'Proprietà: Terreno
    '======================

    ''' <summary>
    ''' Modulo di elasticità tangenziale del terreno
    ''' </summary>
    Public Property TerModG() As Double
        Get
            Return m_ter.ModG
        End Get
        Set(ByVal Value As Double)
            If Value = m_ter.ModG Then Exit Property
            m_ter.ModG = Value

            'segnala modifica
            SegnalaModifica()
            ControllaDatoInserito()

        End Set
    End Property


    ''' <summary>
    ''' Variazione con la profondità del modulo di elasticità tangenziale del terreno
    ''' </summary>
    Public Property TerDeltaModG() As Double
        Get
            Return m_ter.DeltaModG
        End Get
        Set(ByVal Value As Double)
            If Value = m_ter.DeltaModG Then Exit Property
            m_ter.DeltaModG = Value

            'segnala modifica
            SegnalaModifica()
            ControllaDatoInserito()

        End Set
    End Property


    ''' <summary>
    ''' Coefficiente di Poisson dele terreno
    ''' </summary>
    Public Property TerCoeffPoisson() As Double
        Get
            Return m_ter.CoeffPoisson
        End Get
        Set(ByVal Value As Double)
            If Value = m_ter.CoeffPoisson Then Exit Property
            m_ter.CoeffPoisson = Value

            'segnala modifica
            SegnalaModifica()
            ControllaDatoInserito()

        End Set
    End Property


    'Proprietà: Sollecitazioni
    '=========================

    ''' <summary>
    ''' Numero di stati di sollecitazione
    ''' </summary>
    Public Property SolNumero() As Integer
        Get
            Return m_sol.Numero
        End Get
        Set(ByVal Value As Integer)
            If m_sol.Numero = Value Then Exit Property
            m_sol.Numero = Value

            'segnala modifica
            SegnalaModifica()
            ControllaDatoInserito()

        End Set
    End Property


    ''' <summary>
    ''' X0 applicazione delle forze trasmesse dal 
    ''' plinto di fondazione contenente i pali
    ''' </summary>
    Public Property SolX0() As Double
        Get
            Return m_sol.x0
        End Get
        Set(ByVal Value As Double)
            If m_sol.x0 = Value Then Exit Property
            m_sol.x0 = Value

            'segnala modifica
            SegnalaModifica()
            ControllaDatoInserito()

        End Set
    End Property


    ''' <summary>
    ''' Y0 applicazione delle forze trasmesse dal 
    ''' plinto di fondazione contenente i pali
    ''' </summary>
    Public Property SolY0() As Double
        Get
            Return m_sol.y0
        End Get
        Set(ByVal Value As Double)
            If m_sol.y0 = Value Then Exit Property
            m_sol.y0 = Value

            'segnala modifica
            SegnalaModifica()
            ControllaDatoInserito()

        End Set
    End Property


    ''' <summary>
    ''' Z0 applicazione delle forze trasmesse dal 
    ''' plinto di fondazione contenente i pali
    ''' </summary>
    Public Property SolZ0() As Double
        Get
            Return m_sol.z0
        End Get
        Set(ByVal Value As Double)
            If m_sol.z0 = Value Then Exit Property
            m_sol.z0 = Value

            'segnala modifica
            SegnalaModifica()
            ControllaDatoInserito()

        End Set
    End Property


    ''' <summary>
    ''' Nome del gruppo di forze 
    ''' </summary>
    Public Property SolNome(ByVal i As Integer) As String
        Get
            Return m_sol(i)
        End Get
        Set(ByVal Value As String)
            If Value = m_sol(i) Then Exit Property
            m_sol(i) = Value

            'segnala modifica
            SegnalaModifica()
            ControllaDatoInserito()

        End Set
    End Property


    ''' <summary>
    ''' Componente verticale delle forze in
    ''' corrispondenza del centro palahile
    ''' </summary>
    Public Property SolNz(ByVal i As Integer) As Double
        Get
            Return m_sol.Nz(i)
        End Get
        Set(ByVal Value As Double)
            If Value = m_sol.Nz(i) Then Exit Property
            m_sol.Nz(i) = Value

            'segnala modifica
            SegnalaModifica()
            ControllaDatoInserito()

        End Set
    End Property


    ''' <summary>
    ''' Componente tagliante lungo l'asse x delle forze in
    ''' corrispondenza del centro palahile
    ''' </summary>
    Public Property SolTx(ByVal i As Integer) As Double
        Get
            Return m_sol.Tx(i)
        End Get
        Set(ByVal Value As Double)
            If Value = m_sol.Tx(i) Then Exit Property
            m_sol.Tx(i) = Value

            'segnala modifica
            SegnalaModifica()
            ControllaDatoInserito()

        End Set
    End Property


    ''' <summary>
    ''' Componente tagliante lungo l'asse y delle forze in
    ''' corrispondenza del centro palahile
    ''' </summary>
    Public Property SolTy(ByVal i As Integer) As Double
        Get
            Return m_sol.Ty(i)
        End Get
        Set(ByVal Value As Double)
            If Value = m_sol.Ty(i) Then Exit Property
            m_sol.Ty(i) = Value

            'segnala modifica
            SegnalaModifica()
            ControllaDatoInserito()

        End Set
    End Property


    ''' <summary>
    ''' Momento flettente lungo l'asse x delle forze in
    ''' corrispondenza del centro palahile
    ''' </summary>
    Public Property SolMx(ByVal i As Integer) As Double
        Get
            Return m_sol.Mx(i)
        End Get
        Set(ByVal Value As Double)
            If Value = m_sol.Mx(i) Then Exit Property
            m_sol.Mx(i) = Value

            'segnala modifica
            SegnalaModifica()
            ControllaDatoInserito()

        End Set
    End Property


    ''' <summary>
    ''' Momento flettente lungo l'asse y delle forze in
    ''' corrispondenza del centro palahile
    ''' </summary>
    Public Property SolMy(ByVal i As Integer) As Double
        Get
            Return m_sol.My(i)
        End Get
        Set(ByVal Value As Double)
            If Value = m_sol.My(i) Then Exit Property
            m_sol.My(i) = Value

            'segnala modifica
            SegnalaModifica()
            ControllaDatoInserito()

        End Set
    End Property


    ''' <summary>
    ''' Momento torcente delle forze in
    ''' corrispondenza del centro palahile
    ''' </summary>
    Public Property SolMz(ByVal i As Integer) As Double
        Get
            Return m_sol.Mz(i)
        End Get
        Set(ByVal Value As Double)
            If Value = m_sol.Mz(i) Then Exit Property
            m_sol.Mz(i) = Value

            'segnala modifica
            SegnalaModifica()
            ControllaDatoInserito()

        End Set
    End Property


    'Metodi: lista pali
    '==================

    ''' <summary>
    ''' Aggiunge un palo in coda alla lista
    ''' </summary>
    Public Sub PalAggiungi()

        m_pal.Add(New ModPaliSol.ModPalo)

        'segnala modifica
        SegnalaModifica()
        ControllaDatoInserito()

    End Sub

    ''' <summary>
    ''' Elimina il palo i
    ''' </summary>
    ''' <param name="i">Indice del palo da eliminare</param>
    Public Sub PalElimina(ByVal i As Integer)

        ' Unlike SolElimina there is no minimum, so the last pile can be removed. An index outside
        ' 0..Count-1 throws ArgumentOutOfRangeException.
        m_pal.RemoveAt(i)

        'segnala modifica
        SegnalaModifica()
        ControllaDatoInserito()

    End Sub

    'Metodi: sollecitazioni
    '=======================

    ''' <summary>
    ''' Aggiunge una sollecitazione
    ''' </summary>
    Public Sub SolAggiungi()

        m_sol.Aggiungi(New SdcSestettoSol)

        'segnala modifica
        SegnalaModifica()
        ControllaDatoInserito()

    End Sub

    ''' <summary>
    ''' Elimina una sollecitazione
    ''' </summary>
    Public Sub SolElimina(ByVal i As Integer)

        ' At least one load case is always kept. On the last one the call does nothing and nothing
        ' is flagged as modified.
        If m_sol.Numero <= 1 Then Exit Sub
        m_sol.Elimina(i)

        'segnala modifica
        SegnalaModifica()
        ControllaDatoInserito()

    End Sub

    'Metodi Friend
    '==============

    ''' <summary>
    ''' Matrice di rigidezza globale nel sistema (x,y)
    ''' </summary>
    ''' <returns>Matrice di rigidezza globale</returns>
    Public Function MatGlobale() As MatMatrice

        Dim n As Integer = Me.PalNumero
        Dim p As Integer
        ' mt, ml and mc are reused for every pile. This works only because MatCongPalo and
        ' MatLocPaloRiempi overwrite all 36 elements on each call.
        Dim mt As New MatMatrice(6, 6) ' Matrice locale di trasf. palo i  
        Dim ml As New MatMatrice(6, 6) ' Matrice locale terreno-palo i  
        Dim mc As New MatMatrice(6, 6) ' Matrice combinata di trasf. e rigidezza palo i
        Dim mglo As New MatMatrice(6, 6) 'Matrice di rigidezza globale pali i

        'Inizializza globale
        mglo.MatZero()

        'Ciclo sui pali
        For p = 0 To n - 1

            'calcola le matrici
            MatCongPalo(p, mt)
            MatLocPalo(p, ml)

            'calcola le matrici
            MatMatrici.MoltiplicaMatriciBCBt(mc, mt, ml, False)
            ' Each pile's contribution, the B·C·Bᵗ product of its transformation and local
            ' stiffness, is added into mglo in place. With no piles the result stays the zero
            ' matrix.
            MatMatrici.SommaMatrici(mglo, mglo, mc)

        Next p

        'Restiutisce valore
        Return mglo

    End Function


    ''' <summary>
    ''' Fornisce gli estremi della fondazione
    ''' </summary>
    ''' <param name="xmin">x minimo</param>
    ''' <param name="xmax">x massimo</param>
    ''' <param name="ymin">y minimo</param>
    ''' <param name="ymax">y massimo</param>
    Friend Sub EstremiFondazione(ByRef xmin As Double, ByRef xmax As Double, _
                                 ByRef ymin As Double, ByRef ymax As Double)

        'inizializza coordinate
        xmin = 0.0
        xmax = 0.0
        ymin = 0.0
        ymax = 0.0

        'Se non ci sono pali   
        If m_pal.Count <= 0 Then Exit Sub

        'prende come valori iniziali estremi quelli del primo elemento
        xmin = Me(0).x0 - Me(0).Diametro * 0.5
        xmax = Me(0).x0 + Me(0).Diametro * 0.5
        ymin = Me(0).y0 - Me(0).Diametro * 0.5
        ymax = Me(0).y0 + Me(0).Diametro * 0.5

        'cerca gli estremi fra tutti i pali
        Dim i As Integer
        For i = 1 To m_pal.Count - 1
            xmin = Math.Min(xmin, Me(i).x0 - Me(i).Diametro * 0.5)
            xmax = Math.Max(xmax, Me(i).x0 + Me(i).Diametro * 0.5)
            ymin = Math.Min(ymin, Me(i).y0 - Me(i).Diametro * 0.5)
            ymax = Math.Max(ymax, Me(i).y0 + Me(i).Diametro * 0.5)
        Next i

    End Sub


    ''' <summary>
    ''' Matrice di trasformazione da coordinate locali a globali del palo i
    ''' in un sistema con asse z verticale e asse x allineato al PA.
    ''' Il vettore delle forze interne locali Sl nel sistema palo viene trasformato 
    ''' nel vettore delle forze nel sistema palo interno So, così com'è definito 
    ''' nell'AD di Geofor, successivamente nel vettore delle
    ''' forze interne palo S, parallele al sistema (x,y) con asse verticale,
    ''' mediante le relazioni:
    ''' So=Beta*Sl
    ''' S=Alfa*So
    ''' Nel sistema Geofor Sl è così definito:
    ''' Sl(1) componente di asse palo avente verso di scarico
    ''' Sl(2) momento flettente  avente verso positivo (antioraio) sul piano
    '''       (x,z),con x uscente dal foglio e z allineato al palo
    ''' Sl(3) momento flettente  avente verso positivo sul piano (Sl(1),y)
    '''       che forma con il piano y un angolo positivo da v2 a Sl1 antiorario,
    '''       Sl1 essendo allineato al vettore avente la direzione di Sl(2) e verso
    '''       entrante rispetto al piano (Sl(1),y)
    ''' Sl(4) componente tagliante di asse y
    ''' Sl(5) momento flettente  avente verso positivo sul piano (-Sl(1),x) 
    '''       che forma con il piano x un angolo positivo da v1 a Sl1, 
    '''       Sl1 essendo allineato al vettore avente la direzione di Sl(3) e verso
    '''       entrante rispetto al piano (-Sl(1),x)  
    ''' Sl(6) componente tagliante di asse x
    ''' </summary>
    ''' <param name="i">indice del palo</param>
    ''' <param name="matA">Matrice di trasformazione da palo a globali</param>
    Friend Sub MatCongPalo(ByVal i As Integer, ByVal matA As MatMatrice)

        ' All 36 elements of matA are written, so a reused matrix need not be cleared first. matA
        ' must accept indices 0..5.
        Dim ba As Double    'Beta in radianti
        Dim tt As Double    'Teta in radianti
        Dim cb, sb As Double     'Coseno e seno di beta
        Dim ct, st As Double     'Coseno e seno di teta
        Dim xp, yp, zp As Double 'Coordinate assolute del piede
        Dim p As ModPaliSol.ModPalo 'Palo i-esimo

        'Inizializza e definisce riferimenti
        p = Pali(i)

        'Inizializza
        xp = p.x0
        zp = p.z0
        ' The foot's y enters with reversed sign. Every yp term in rows 3 and 4 below depends on
        ' this flip.
        yp = -p.y0

        'Inizializza angoli
        If p.Teta = 0.0 Then
            ' Teta = 0 (vertical pile) gets exact values because Math.Cos(Math.PI / 2) returns
            ' about 6e-17, not 0. That residue would otherwise leak into every term multiplied by
            ' ct.
            tt = Math.PI / 2.0
            ct = 0.0
            st = 1.0
        Else
            ' Teta is measured from the vertical, tt from the horizontal plane. Example: Teta = 30
            ' gives tt = 60°, ct = 0.5, st ≈ 0.866. Teta = 90 (horizontal pile) gives ct = 1, st =
            ' 0.
            tt = (90.0 - p.Teta) * Math.PI / 180.0
            ct = Math.Cos(tt)
            st = Math.Sin(tt)
        End If
        If p.Beta = 0.0 Then
            ba = 0.0
            cb = 1.0
            sb = 0.0
        Else
            ' Beta is counterclockwise from x, and ba = 360 - Beta reverses the sense. Example:
            ' Beta = 90 gives ba = 270°, sb = -1, and a cb of order 1e-16 rather than exactly 0,
            ' since only Beta = 0 is special-cased.
            ba = (360.0 - p.Beta) * Math.PI / 180.0
            cb = Math.Cos(ba)
            sb = Math.Sin(ba)
        End If

        'Costruisce la matrice ricavandola per trasformazione successiva:
        'dapprima si porta da palo con asse verticale a sistema con asse verticale 
        'allineato al palo
        'Successivamente si trasporta da quest'ultimo al sistema (x,y) orizzontale
        'Questa matrice è calcolata analicamente.

        'Prima-Seconda-Quarta riga------------------------------------
        matA.Ele(0, 0) = ct * cb
        matA.Ele(0, 1) = sb
        matA.Ele(0, 2) = st * cb
        matA.Ele(0, 3) = 0.0
        matA.Ele(0, 4) = 0.0
        matA.Ele(0, 5) = 0.0

        ' Worked case, vertical pile with Beta = 0 (ct = 0, st = 1, cb = 1, sb = 0): rows 0-2
        ' become (0, 0, 1), (-1, 0, 0), (0, -1, 0).
        matA.Ele(1, 0) = -st
        matA.Ele(1, 1) = 0.0
        matA.Ele(1, 2) = ct
        matA.Ele(1, 3) = 0.0
        matA.Ele(1, 4) = 0.0
        matA.Ele(1, 5) = 0.0

        matA.Ele(2, 0) = ct * sb
        matA.Ele(2, 1) = -cb
        matA.Ele(2, 2) = st * sb
        matA.Ele(2, 3) = 0.0
        matA.Ele(2, 4) = 0.0
        matA.Ele(2, 5) = 0.0

        ' Rows 3-5 repeat the rotation block of rows 0-2 in columns 3-5. Their columns 0-2 add
        ' lever-arm terms built from the foot coordinates, so a pile with its foot at the origin
        ' gives a block-diagonal matrix. Rows 0-2 always have zeros in columns 3-5.
        matA.Ele(3, 0) = yp * st + zp * ct * sb
        matA.Ele(3, 1) = -zp * cb
        matA.Ele(3, 2) = -yp * ct + zp * st * sb
        matA.Ele(3, 3) = ct * cb
        matA.Ele(3, 4) = sb
        matA.Ele(3, 5) = st * cb

        matA.Ele(4, 0) = yp * ct * cb - xp * ct * sb
        matA.Ele(4, 1) = yp * sb + xp * cb
        matA.Ele(4, 2) = yp * st * cb - xp * st * sb
        matA.Ele(4, 3) = -st
        matA.Ele(4, 4) = 0.0
        matA.Ele(4, 5) = ct

        matA.Ele(5, 0) = -zp * ct * cb - xp * st
        matA.Ele(5, 1) = -zp * sb
        matA.Ele(5, 2) = -zp * st * cb + xp * ct
        matA.Ele(5, 3) = ct * sb
        matA.Ele(5, 4) = -cb
        matA.Ele(5, 5) = st * sb


    End Sub

    ''' <summary>
    ''' Matrice di rigidezza locale del palo i calcolata nel sistema
    ''' palo di Geotec.
    ''' </summary>
    ''' <param name="i">Indice del palo</param>
    ''' <param name="matS">Matrice di rigidezza locale del palo i</param>
    ''' <remarks>
    ''' Nel sistema di Geotec le componenti di forza e spostamento
    ''' sono disposte secondo l'ordine indicato di seguito:
    '''Ss(1) componente di asse palo avente verso di scarico
    '''Ss(2) momento flettente  avente verso positivo (antioraio) sul piano
    '''     (x,z),con x uscente dal foglio e z allineato al palo
    '''Ss(3) momento flettente  avente verso positivo sul piano (Ss(1),y)
    '''     che forma con il piano y un angolo positivo da v2 a Ss1 antiorario,
    '''     Ss1 essendo allineato al vettore avente la direzione di Ss(2) e verso
    '''     entrante rispetto al piano (Ss(1),y)
    '''Ss(4) componente tagliante di asse y
    '''Ss(5) momento flettente  avente verso positivo sul piano (-Ss(1),x) 
    '''     che forma con il piano x un angolo positivo da v1 a Ss1, 
    '''     Ss1 essendo allineato al vettore avente la direzione di Ss(3) e verso
    '''     entrante rispetto al piano (-Ss(1),x)  
    '''Ss(6) componente tagliante di asse x
    ''' </remarks>
    Friend Sub MatLocPalo(ByVal i As Integer, ByVal matS As MatMatrice)

        Dim dmodg As Double 'modulo di deformazione tangenziale corretto
        Dim s11, s22, s44, s55 As Double    'termini della matrice
        Dim p As ModPaliSol.ModPalo        ' definizione palo
        Dim t As ModPaliSol.ModTerreno     ' definizione terreno

        'Definisce parametri
        p = Palo(i)
        t = m_ter

        'Calcola coefficiente modulo di Young corretto per
        'tenere conto dell'effetto di inclinazione del palo
        dmodg = t.DeltaModG
        ' The growth of the soil shear modulus with depth is scaled by cos(Teta), the vertical
        ' share of each unit of inclined length. Example: Teta = 60 halves DeltaModG. Teta = 0
        ' skips the cosine, leaving the factor at exactly 1.
        If p.Teta <> 0.0 Then dmodg *= Math.Cos(p.Teta * Math.PI / 180.0)

        'Calcola termini di rigidezza di spostamento imposto
        Dim s35, s53 As Double 'termini della matrice
        ' s22, s55, s11 and s35 are set only through this call and come back in that order, not in
        ' index order. Reordering the last four arguments would exchange stiffness terms with no
        ' error raised.
        Call Geo.PaloElasRigidezza(p.Diametro, p.Lunghezza, p.ModEl, t.ModG, dmodg, t.CoeffPoisson, _
                            p.Incernierato, s22, s55, s11, s35)

        'Imposta termini
        s53 = s35
        ' Torsional term: the pile's own ModG times the polar moment of the circular section,
        ' divided by the length. It uses p.ModG, not the soil's t.ModG. A zero Lunghezza gives
        ' Infinity or NaN here, not an exception, since these are Doubles.
        s44 = p.ModG * G2d.MomJpCerchio(p.Diametro) / p.Lunghezza

        'Imposta matrice di rigidezza
        Call MatLocPaloRiempi(matS, s11, s22, s35, _
                               s22, s35, s44, s53, s55, s53, s55)

    End Sub


    ''' <summary>
    ''' Imposta il contenuto di una matrice locale
    ''' </summary>
    ''' <param name="matS">Martice da impostare</param>
    ''' <param name="s11">Valore dell'elemento</param>
    ''' <param name="s22">Valore dell'elemento</param>
    ''' <param name="s26">Valore dell'elemento</param>
    ''' <param name="s33">Valore dell'elemento</param>
    ''' <param name="s35">Valore dell'elemento</param>
    ''' <param name="s44">Valore dell'elemento</param>
    ''' <param name="s53">Valore dell'elemento</param>
    ''' <param name="s55">Valore dell'elemento</param>
    ''' <param name="s62">Valore dell'elemento</param>
    ''' <param name="s66">Valore dell'elemento</param>
    Private Sub MatLocPaloRiempi(ByVal matS As MatMatrice, _
            ByVal s11 As Double, ByVal s22 As Double, ByVal s26 As Double, _
            ByVal s33 As Double, ByVal s35 As Double, ByVal s44 As Double, _
            ByVal s53 As Double, ByVal s55 As Double, ByVal s62 As Double, _
            ByVal s66 As Double)


        'Prima riga-------------------------------------------------------
        matS.Ele(0, 0) = s11
        matS.Ele(0, 1) = 0.0
        matS.Ele(0, 2) = 0.0
        matS.Ele(0, 3) = 0.0
        matS.Ele(0, 4) = 0.0
        matS.Ele(0, 5) = 0.0

        'Seconda riga-----------------------------------------------------
        matS.Ele(1, 0) = 0.0
        matS.Ele(1, 1) = s22
        matS.Ele(1, 2) = 0.0
        matS.Ele(1, 3) = 0.0
        matS.Ele(1, 4) = 0.0
        matS.Ele(1, 5) = s26

        'Terza riga-------------------------------------------------------
        matS.Ele(2, 0) = 0.0
        matS.Ele(2, 1) = 0.0
        matS.Ele(2, 2) = s33
        matS.Ele(2, 3) = 0.0
        ' The 2-4 coupling pair enters negated, while the 1-5 pair does not. Keep each pair with
        ' one sign so the matrix stays symmetric.
        matS.Ele(2, 4) = -s35
        matS.Ele(2, 5) = 0.0

        'Quarta riga------------------------------------------------------
        matS.Ele(3, 0) = 0.0
        matS.Ele(3, 1) = 0.0
        matS.Ele(3, 2) = 0.0
        matS.Ele(3, 3) = s44
        matS.Ele(3, 4) = 0.0
        matS.Ele(3, 5) = 0.0

        'Quinta riga------------------------------------------------------
        matS.Ele(4, 0) = 0.0
        matS.Ele(4, 1) = 0.0
        matS.Ele(4, 2) = -s53
        matS.Ele(4, 3) = 0.0
        matS.Ele(4, 4) = s55
        matS.Ele(4, 5) = 0.0

        'Sesta riga-------------------------------------------------------
        matS.Ele(5, 0) = 0.0
        matS.Ele(5, 1) = s62
        matS.Ele(5, 2) = 0.0
        matS.Ele(5, 3) = 0.0
        matS.Ele(5, 4) = 0.0
        matS.Ele(5, 5) = s66

    End Sub

    'Lettura e scrittura da o su file elettronico
    '============================================

    ''' <summary>
    ''' Restituisce il nome dell'elemento xml associato a questa classe.
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' A null or empty prefix gives the bare name. Otherwise the result is
        ' "prefix:ModPaliSolDati".
        If String.IsNullOrEmpty(ns_prefix) Then Return "ModPaliSolDati"
        Return ns_prefix & ":" & "ModPaliSolDati"
    End Function

    ''' <summary>
    ''' Funzione che esegue il controllo dei dati.
    ''' </summary>
    Protected Overrides Sub EseguiControllo(ByVal aee As IErrAscoltatoreEsteso)

        Dim i As Integer

        'Inizio controllo-------------------------------------------------

        'Controlla pali
        If m_pal.Count <= 0 Then Call aee.Errore("Non sono definiti dei pali.", Err.LivelloErrore.Normale)
        ' The loop never stops after a failed check, so one call passes every bad pile to aee.
        ' Messages number piles from 1.
        For i = 0 To m_pal.Count - 1

            'Controlla palo i-mo
            If Me(i).ModEl <= 0.0 Then Call aee.ErroreNumeroOltreLimiteInf(String.Format("Modulo elastico del palo {0} non valido.", i + 1), Me(i).ModEl, 0.0, UMisGrandezza.Pressione, Err.LivelloErrore.Normale)
            ' Accepted ranges: Poisson in (0, 0.5], Beta in [0, 360], Teta in [0, 90]. Coordinates
            ' and the hinge flag are not checked.
            If Me(i).CoeffPoisson <= 0.0 Or Me(i).CoeffPoisson > 0.5 Then Call aee.ErroreNumeroOltreLimiti(String.Format("Coefficiente di Poisson del palo {0} non valido.", i + 1), Me(i).CoeffPoisson, 0.0, 0.5, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            If Me(i).Diametro <= 0.0 Then Call aee.ErroreNumeroOltreLimiteInf(String.Format("Diametro del palo {0} non valido.", i + 1), Me(i).Diametro, 0.0, UMisGrandezza.Lunghezza, Err.LivelloErrore.Normale)
            If Me(i).Lunghezza <= 0.0 Then Call aee.ErroreNumeroOltreLimiteInf(String.Format("Lunghezza del palo {0} non valida.", i + 1), Me(i).Lunghezza, 0.0, UMisGrandezza.Lunghezza, Err.LivelloErrore.Normale)
            If Me(i).Beta < 0.0 Or Me(i).Beta > 360.0 Then Call aee.ErroreNumeroOltreLimiti(String.Format("Rotazione antioraria rispetto all'asse x del palo {0} non valida.", i + 1), Me(i).Beta, 0.0, 360.0, UMisGrandezza.AngoloPiano, Err.LivelloErrore.Normale)
            If Me(i).Teta < 0.0 Or Me(i).Teta > 90.0 Then Call aee.ErroreNumeroOltreLimiti(String.Format("Inclinazione rispetto alla verticale del palo {0} non valida.", i + 1), Me(i).Teta, 0.0, 90.0, UMisGrandezza.AngoloPiano, Err.LivelloErrore.Normale)

        Next i

        'Controlla terreno
        If m_ter.ModG <= 0.0 Then Call aee.ErroreNumeroOltreLimiteInf("Modulo di taglio non valido.", m_ter.ModG, 0.0, UMisGrandezza.Pressione, Err.LivelloErrore.Normale)
        ' DeltaModG may be zero but not negative, while ModG must be strictly positive.
        If m_ter.DeltaModG < 0.0 Then Call aee.ErroreNumeroOltreLimiteInf("Variazione del modulo di taglio non valida.", m_ter.DeltaModG, 0.0, UMisGrandezza.PesoDiVolume, Err.LivelloErrore.Normale)
        If m_ter.CoeffPoisson <= 0.0 Or m_ter.CoeffPoisson > 0.5 Then Call aee.ErroreNumeroOltreLimiti("Coeff. di Poisson non valido.", m_ter.CoeffPoisson, 0.0, 0.5, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)

    End Sub

    ''' <summary>
    ''' Crea una copia dell'oggetto
    ''' </summary>
    Public Overrides Function Clone() As ModDati

        'Duplica oggetto
        Dim n As ModPaliSolDati = DirectCast(Me.MemberwiseClone, ModPaliSolDati)

        'Duplica pali
        n.m_pal = New List(Of ModPaliSol.ModPalo)(Me.PalNumero)
        ' MemberwiseClone copies only references. The list, the soil and the loads are therefore
        ' replaced by their own clones; otherwise clone and original would edit the same piles.
        Dim i As Integer
        For i = 0 To Me.PalNumero - 1
            n.m_pal.Add(DirectCast(Me(i).Clone, ModPaliSol.ModPalo))
        Next i

        'Duplica terreno e sollecitazioni
        n.m_ter = DirectCast(m_ter.Clone, ModPaliSol.ModTerreno)
        n.m_sol = DirectCast(m_sol.Clone, ModPaliSol.ModSollecitazioni)

        'Restituisce clone
        Return n

    End Function

    ''' <summary>
    ''' Scrive i dati caratteristici di oggetti derivati da  BaseDati e derivati 
    ''' su elemento xml.
    ''' </summary>
    Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String, ByVal c As ModDati.Campi)

        Dim i As Integer
        wrt.WriteStartElement("ModPaliSolDati", ns_uri)
        ' The reader requires versione as the first attribute, with the exact value "1.0", and np
        ' as the second. Attribute order and value must stay in step with ConvertiDerivataDaXml.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        'Scrive numero di pali
        wrt.WriteAttributeString("np", ns_uri, XmlConvert.ToString(m_pal.Count))

        'Scrive dati generali
        c.ConvertiInXml(wrt, ns_uri)

        'Scrive pali
        For i = 0 To m_pal.Count - 1
            ' Children go out as general fields, piles, soil, loads. The reader consumes them in
            ' this order and reads exactly np pile elements.
            Me(i).ConvertiInXml(wrt, ns_uri)
        Next i

        'Scrive terreno
        m_ter.ConvertiInXml(wrt, ns_uri)

        'Scrive sollecitazioni
        m_sol.ConvertiInXml(wrt, ns_uri)

        wrt.WriteEndElement()

    End Sub
    ''' <summary>
    ''' Legge i dati caratteristici di oggetti derivati da  BaseDati e derivati 
    ''' da elemento xml.
    ''' </summary>
    Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String, _
                                                  ByVal c As ModDati.Campi)

        'Controlla
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModPaliSolDati" Then Throw New ErrXmlConvNomeElementoException("ModPaliSolDati", rdr.LocalName)

        'Legge attributi
        If rdr.MoveToFirstAttribute = False OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("ModPaliSolDati", "versione")
        ' Any version other than "1.0" is rejected.
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("ModPaliSolDati", rdr.Value)
        'Legge numero pali
        If rdr.MoveToNextAttribute = False OrElse rdr.LocalName <> "np" Then Throw New ErrXmlConvAttributoMancanteException("ModPaliSolDati", "np")
        Dim i As Integer
        Dim np As Integer
        ' XmlConvert.ToInt32 throws on a non-integer value. A negative np makes the Capacity
        ' assignment below throw ArgumentOutOfRangeException.
        np = XmlConvert.ToInt32(rdr.Value)

        'Si posiziona all'elemento
        rdr.MoveToElement()
        Dim depth As Integer = rdr.Depth
        rdr.Read()
        ' An element with no children returns here, leaving all current data unchanged.
        If rdr.Depth <= depth Then Exit Sub

        'Legge le proprietà
        Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            ' Each wait loop skips non-element nodes such as whitespace and comments. It returns
            ' as soon as the reader leaves this element.
            If rdr.Depth <= depth Then Exit Sub
        Loop
        c.ConvertiDaXml(rdr, ns_uri)

        'Legge pali
        m_pal.Clear()
        ' The old piles are already discarded at this point. If the element ends early, only the
        ' piles read so far remain.
        m_pal.Capacity = np
        For i = 0 To np - 1
            'Legge i
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= depth Then Exit Sub
            Loop

            'si posiziona all'elemento
            Dim p As New ModPaliSol.ModPalo
            p.ConvertiDaXml(rdr, ns_uri)
            m_pal.Add(p)

        Next i

        'Legge terreni
        Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            ' Soil and loads are read into the existing objects rather than replaced.
            If rdr.Depth <= depth Then Exit Sub
        Loop
        'si posiziona all'elemento
        m_ter.ConvertiDaXml(rdr, ns_uri)

        'Legge sollecitazioni
        Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then Exit Sub
        Loop

        'si posiziona all'elemento
        m_sol.ConvertiDaXml(rdr, ns_uri)

        'Esce dal nodo
        XmlConv.XmlEsciDaElemento(rdr, depth)

    End Sub

    ''' <summary>
    ''' Controlla l'uguaglianza fra due elementi
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        'Verifica uguaglianza base
        If MyBase.Equals(obj) = False Then Return False

        'Controlla nullità oggetto
        If obj Is Nothing Then Return False

        'Controlla tipo uguale
        If TypeOf obj Is ModPaliSolDati = False Then Return False
        Dim t As ModPaliSolDati = DirectCast(obj, ModPaliSolDati)

        'Controlla numero di pali
        If m_pal.Count <> t.m_pal.Count Then Return False

        'Controlla pali
        Dim i As Integer
        For i = 0 To m_pal.Count - 1
            ' Piles are compared pairwise by index, so the same piles in a different order are not
            ' equal.
            If Object.Equals(Me(i), t(i)) = False Then Return False
        Next i

        'Controlla terreno
        If Object.Equals(m_ter, t.m_ter) = False Then Return False

        'Controllo sollecitazioni
        If Object.Equals(m_sol, t.m_sol) = False Then Return False

        'Se arriva fin qui allora sono uguali
        Return True

    End Function

End Class
