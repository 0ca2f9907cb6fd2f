Imports System.Runtime.Serialization
Imports System.Xml

''' <summary>
''' Insieme ordinato di punti nello spazio.
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Partial Public NotInheritable Class G3dInsPunti
    Inherits SDaInsVettore(Of G3dPunto)
    Implements IG3dFigura, IDeserializationCallback, IXmlConvertibile

    'limiti della figura geometrica
    <NonSerialized()> Private m_lim As G3dRett 'limiti della figura
    ''' <summary>
    ''' m_lim is meaningful only while m_lva is True. Neither field is serialized;
    ''' OnDeserialization resets both.
    ''' </summary>
    <NonSerialized()> Private m_lva As Boolean  'limiti validi

    Public Sub New()
        LimAzzera()
    End Sub

    Public Sub New(ByVal n As Integer, ByVal p As G3dPunto)
        MyBase.New(p, n)
        LimCalcola()
    End Sub

    Public Sub New(ByVal v() As G3dPunto)
        MyBase.New(v)
        LimCalcola()
    End Sub

    Public Sub New(ByVal v() As G3dPunto, ByVal i As Integer, ByVal n As Integer)
        MyBase.New(v, i, n)
        LimCalcola()
    End Sub

    ''' <summary>
    ''' Restituisce l'i-esimo vertice.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Overloads Property Punto(ByVal i As Integer) As G3dPunto
        Get
            Return Valore(i)
        End Get
        Set(ByVal value As G3dPunto)
            Valore(i) = value
        End Set
    End Property

    Protected Overrides Property Valore(ByVal i As Integer) As G3dPunto
        Get
            Return MyBase.Valore(i)
        End Get
        Set(ByVal value As G3dPunto)
            ' The old point must be read before it is overwritten, so LimSostituisci comes
            ' first.
            LimSostituisci(MyBase.Valore(i), value)
            MyBase.Valore(i) = value
        End Set
    End Property

    Public Overrides Sub Aggiungi(ByVal v As G3dPunto)
        MyBase.Aggiungi(v)
        ' The box is extended only if it is currently valid; otherwise it stays invalid.
        LimIncludi(v)
    End Sub

    Public Overrides Sub Aggiungi(ByVal ic As System.Collections.Generic.ICollection(Of G3dPunto))
        MyBase.Aggiungi(ic)
        ' A bulk add marks the box invalid instead of extending it point by point.
        m_lva = False
    End Sub

    Public Overloads Sub Aggiungi(ByVal x As Double, ByVal y As Double, ByVal z As Double)
        Aggiungi(New G3dPunto(x, y, z))
    End Sub

    Public Overrides Sub Inserisci(ByVal v As G3dPunto, ByVal ind As Integer)
        MyBase.Inserisci(v, ind)
        LimIncludi(v)
    End Sub

    Public Overrides Sub Inserisci(ByVal ic As System.Collections.Generic.ICollection(Of G3dPunto), ByVal ind As Integer)
        MyBase.Inserisci(ic, ind)
        m_lva = False
    End Sub

    Public Overrides Sub Rimuovi()
        ' Buffer.Coda is the point about to be removed, so it must be read before
        ' MyBase.Rimuovi.
        LimRimuovi(Buffer.Coda)
        MyBase.Rimuovi()
    End Sub

    Public Overrides Sub Rimuovi(ByVal n As Integer)
        MyBase.Rimuovi(n)
        m_lva = False
    End Sub

    Public Overrides Sub Elimina(ByVal ind As Integer)
        ' The point at ind is read before MyBase.Elimina shifts the later points down.
        LimRimuovi(Buffer(ind))
        MyBase.Elimina(ind)
    End Sub

    Public Overrides Sub Elimina(ByVal ind As Integer, ByVal n As Integer)
        MyBase.Elimina(ind, n)
        m_lva = False
    End Sub

    Public Overrides Sub Svuota()
        MyBase.Svuota()
        LimAzzera()
    End Sub

    Public Function CoordinateX() As Double()
        ' With an empty set the upper bound is −1, giving a zero-length array.
        Dim a(Numero - 1) As Double
        Dim i As Integer
        For i = 0 To Numero - 1
            a(i) = Valore(i).x
        Next
        Return a
    End Function

    Public Function CoordinateY() As Double()
        Dim a(Numero - 1) As Double
        Dim i As Integer
        For i = 0 To Numero - 1
            a(i) = Valore(i).y
        Next
        Return a
    End Function

    Public Function CoordinateZ() As Double()
        Dim a(Numero - 1) As Double
        Dim i As Integer
        For i = 0 To Numero - 1
            a(i) = Valore(i).z
        Next
        Return a
    End Function

    ''' <summary>
    ''' Restituisce true se l'insieme contiene il punto indicato.
    ''' </summary>
    ''' <param name="p">punto</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Contiene(ByVal p As G3dPunto) As Boolean
        Return Buffer.Contiene(p)
    End Function

    ''' <summary>
    ''' Elimina gli elementi doppi dall'insieme ordinato.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub EliminaDoppi()
        Dim i, j As Integer

        If Numero <= 0 Then
            Exit Sub
        End If
        i = 0
        ' Keeps the first occurrence of each point. j is not advanced after Elimina because
        ' the later points shift into place. The cost is quadratic, e.g. 1,2,1,3,2 becomes
        ' 1,2,3.
        Do While i < Numero - 1
            j = i + 1
            Do While j < Numero
                If Valore(j) = Valore(i) Then
                    Elimina(j)
                Else
                    j += 1
                End If
            Loop
            i += 1
        Loop
    End Sub

    ''' <summary>
    ''' Elimina gli elementi doppi dall'insieme ordinato. 
    ''' Due punti si definiscono doppi quando distano meno di prec.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub EliminaDoppi(ByVal prec As Double)
        Dim i, j As Integer
        Dim prec2 As Double

        ' Squared distances avoid a square root. Each point is compared with the kept point i,
        ' not with its neighbour: with prec=1, x values 0, 0.8 and 1.6 become 0 and 1.6.
        prec2 = prec * prec
        If Numero <= 0 Then
            Exit Sub
        End If
        i = 0
        Do While i < Numero - 1
            j = i + 1
            Do While j < Numero
                If G3d.DistanzaPuntoPunto2(Valore(j), Valore(i)) <= prec2 Then
                    Elimina(j)
                Else
                    j += 1
                End If
            Loop
            i += 1
        Loop
    End Sub

    ''' <summary>
    ''' Elimina gli elementi consecutivi coincidenti. Non rimuove 
    ''' eventuali elementi coincidenti non sequenziali.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub EliminaConsecutiviUguali()
        Dim i, j As Integer

        If Numero <= 0 Then
            Exit Sub
        End If
        i = 0
        ' Only the run directly after i is removed; the inner loop stops at the first point
        ' that differs.
        Do While i < Numero - 1
            j = i + 1
            Do While j < Numero
                If Valore(j) = Valore(i) Then
                    Elimina(j)
                Else
                    Exit Do
                End If
            Loop
            i += 1
        Loop
    End Sub

    ''' <summary>
    ''' Elimina gli elementi consecutivi coincidenti. Non rimuove 
    ''' eventuali elementi coincidenti non sequenziali. (Distanza <= prec).
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub EliminaConsecutiviUguali(ByVal prec As Double)
        Dim i, j As Integer
        Dim prec2 As Double

        prec2 = prec * prec
        If Numero <= 0 Then
            Exit Sub
        End If
        i = 0
        Do While i < Numero - 1
            j = i + 1
            Do While j < Numero
                If G3d.DistanzaPuntoPunto2(Valore(j), Valore(i)) <= prec2 Then
                    Elimina(j)
                Else
                    Exit Do
                End If
            Loop
            i += 1
        Loop
    End Sub

    ''' <summary>
    ''' Elimina gli elementi consecutivi aventi la stessa coordinata X. Non 
    ''' rimuove eventuali elementi aventi stessa coordinata X non sequenziali. 
    ''' </summary>
    ''' <remarks>Notazione manesca: 
    ''' se vero considera eliminabile un elemento soltanto se fiancheggiato da due elementi aventi la stessa X</remarks>
    Public Sub EliminaConsecutiviStessaX(ByVal manes As Boolean)
        Dim i, j As Integer
        Dim v, x As Double

        If Numero <= 0 Then
            Exit Sub
        End If
        i = 0
        Do While i < Numero - 1
            x = Valore(i).x
            j = i + 1
            Do While j < Numero
                v = Valore(j).x
                If v = x Then
                    ' With manes, a point goes only if the next point also shares the
                    ' coordinate, so each run keeps its last point. x values 1,1,1,2 become
                    ' 1,2 without manes and 1,1,2 with it.
                    If manes Then
                        ' In manes mode the last point of the set is never removed.
                        If j = Numero - 1 Then
                            Exit Do
                        End If
                        If Valore(j + 1).x <> x Then
                            Exit Do
                        End If
                    End If
                    Elimina(j)
                Else
                    Exit Do
                End If
            Loop
            i += 1
        Loop
    End Sub

    ''' <summary>
    ''' Elimina gli elementi consecutivi aventi la stessa coordinata Y. Non 
    ''' rimuove eventuali elementi aventi stessa coordinata Y non sequenziali. 
    ''' </summary>
    ''' <remarks>Notazione manesca: 
    ''' se vero considera eliminabile un elemento soltanto se fiancheggiato da due elementi aventi la stessa Y</remarks>
    Public Sub EliminaConsecutiviStessaY(ByVal manes As Boolean)
        Dim i, j As Integer
        Dim v, y As Double

        If Numero <= 0 Then
            Exit Sub
        End If
        i = 0
        Do While i < Numero - 1
            y = Valore(i).y
            j = i + 1
            Do While j < Numero
                v = Valore(j).y
                If v = y Then
                    If manes Then
                        If j = Numero - 1 Then
                            Exit Do
                        End If
                        If Valore(j + 1).y <> y Then
                            Exit Do
                        End If
                    End If
                    Elimina(j)
                Else
                    Exit Do
                End If
            Loop
            i += 1
        Loop
    End Sub

    ''' <summary>
    ''' Elimina gli elementi consecutivi aventi la stessa coordinata Z. Non 
    ''' rimuove eventuali elementi aventi stessa coordinata Z non sequenziali. 
    ''' </summary>
    ''' <remarks>Notazione manesca: 
    ''' se vero considera eliminabile un elemento soltanto se fiancheggiato da due elementi aventi la stessa Z</remarks>
    Public Sub EliminaConsecutiviStessaZ(ByVal manes As Boolean)
        Dim i, j As Integer
        Dim v, z As Double

        If Numero <= 0 Then
            Exit Sub
        End If
        i = 0
        Do While i < Numero - 1
            z = Valore(i).z
            j = i + 1
            Do While j < Numero
                v = Valore(j).z
                If v = z Then
                    If manes Then
                        If j = Numero - 1 Then
                            Exit Do
                        End If
                        If Valore(j + 1).z <> z Then
                            Exit Do
                        End If
                    End If
                    Elimina(j)
                Else
                    Exit Do
                End If
            Loop
            i += 1
        Loop
    End Sub

    ''' <summary>
    ''' Inserisce linearmente punti in numero sufficiente ad avere una 
    ''' distanza tra vertici consecutivi minore o uguagliante quella 
    ''' fornita come parametro in ingresso
    ''' </summary>
    ''' <param name="dmax">lunghezza massima tolleranza accettata </param>
    ''' <returns>numero di punti inseriti</returns>
    ''' <remarks></remarks>
    Public Function DistanzaMax(ByVal dmax As Double) As Integer
        Dim j, l, nn, k As Integer
        Dim d As Double
        Dim pmed As G3dPunto

        ' Double.Epsilon is the smallest positive Double, so zero and negative dmax insert
        ' nothing, as do fewer than two points.
        If Numero < 2 OrElse dmax <= Double.Epsilon Then
            Return 0
        End If
        ' nn fixes the number of original segments; j is the current index and moves past
        ' inserted points.
        nn = Numero
        j = 0
        For k = 0 To nn - 2
            d = Math.Sqrt(G3d.DistanzaPuntoPunto2(Valore(j + 1), Valore(j)))
            If d > dmax Then
                ' A segment of length 2.5 with dmax 1 gives l = 3, so two points are inserted
                ' at fractions 1/3 and 2/3.
                l = Math.Ceiling(d / dmax)
                For i As Integer = 1 To l - 1
                    ' Each insertion shifts the segment end one place forward, so Valore(j +
                    ' i) is always the original end point.
                    pmed = G3d.PuntoMedio(Valore(j), Valore(j + i), CDbl(i) / l)
                    Inserisci(pmed, j + i)
                Next
                ' Together with the increment below, j lands on the original end point, the
                ' start of the next segment.
                j = j + l - 1
            End If
            j = j + 1
        Next
        ' The growth in size is the number of inserted points.
        Return Numero - nn
    End Function

    ''' <summary>
    ''' Fornito un punto nel piano restituisce l'indice dell'elemento 
    ''' più vicino dell'insieme ed il parametro che misura la distanza
    ''' al quadrato
    ''' </summary>
    ''' <param name="p">punto dal quale calcolare il più vicino</param>
    ''' <param name="ind">restituisce l'indice dell'elemento più vicino</param>
    ''' <param name="d2">restituisce il quadrato della distanza da p</param>
    ''' <remarks></remarks>
    Public Sub PuntoVicino(ByVal p As G3dPunto, ByRef ind As Integer, ByRef d2 As Double)
        Dim d As Double
        Dim i As Integer

        ' An empty set returns ind = −1 and d2 = Double.MaxValue. The strict comparison keeps
        ' the lowest index among equal distances.
        d2 = Double.MaxValue
        ind = -1
        For i = 0 To Numero - 1
            d = G3d.DistanzaPuntoPunto2(p, Valore(i))
            If d < d2 Then
                ind = i : d2 = d
            End If
        Next
    End Sub

    ''' <summary>
    ''' Trasla gli indici in modo che l'indice specificato sia il primo
    ''' dell'insieme. 
    ''' </summary>
    ''' <remarks>La modifica degli indici avviene in modo circolare.</remarks>
    Public Sub TraslaIndiceIniziale(ByVal ind As Integer)
        ' A shift of −ind moves the point at ind to position 0.
        TraslaIndici(-ind)
    End Sub

    ''' <summary>
    ''' Trasla gli indici dei punti dell'insieme della posizione specificata.
    ''' La modifica degli indici avviene in modo circolare.
    ''' </summary>
    ''' <param name="npos">traslazione (negativa se è opportuno spostare gli indici all'indietro)</param>
    ''' <remarks></remarks>
    Public Sub TraslaIndici(ByVal npos As Integer)
        Buffer.Trasla(npos)
    End Sub

    ''' <summary>
    ''' Trasla gli indici dei punti dell'insieme della posizione specificata.
    ''' La modifica degli indici avviene in modo circolare.
    ''' In questo caso è possibile determinare un blocco da traslare all'interno
    ''' dell'insieme, a cui corrisponderà comunque un eguale risultato.
    ''' Esempio:  Se ho un insieme di 5 punti e traslo gli indici sul blocco 
    ''' da ind0 a ind0+nele-1 di una posizione positiva npos questa viene fatta 
    ''' effettivamente solo se npos e' minore di nele. Nel caso in cui npos sia 
    ''' un multiplo del numero degli elementi del blocco da traslare 
    ''' la posizione effettiva e' in realta' 
    ''' npos'=npos-npos/nele*nele
    ''' Questo introduce quindi una nuova possibilita' di traslazione
    ''' </summary>
    ''' <param name="ind0">indice di inizio del blocco da traslare</param>
    ''' <param name="nele">numero di elementi da traslare</param>
    ''' <param name="npos">traslazione (negativa se è opportuno spostare gli indici all'indietro)</param>
    ''' <remarks></remarks>
    Public Sub TraslaIndici(ByVal ind0 As Integer, ByVal nele As Integer, ByVal npos As Integer)
        Buffer.Trasla(ind0, nele, npos)
    End Sub


    Public Sub Ordina()
        Buffer.Ordina()
    End Sub

    Public Sub OrdinaXCresYCresZCres()
        Buffer.Ordina(New G3dPunto.ConfrontaPerXCresYCresZCres)
    End Sub

    Public Sub OrdinaXCresYDecr()
        Buffer.Ordina(Function(a As G3dPunto, b As G3dPunto) If(a.x <> b.x, a.x.CompareTo(b.x), b.y.CompareTo(a.y)))
    End Sub

    Public Sub Trasla(ByVal v As MideVan.G3dVettore) Implements MideVan.IG3dFigura.Trasla
        Dim i As Integer

        For i = 0 To Numero - 1
            Buffer(i) = Buffer(i).Traslato(v)
        Next

        ' Every point moves by the same vector, so the box is shifted instead of invalidated.
        m_lim.Trasla(v.u, v.v, v.w)
    End Sub

    Public Sub Trasforma(ByVal t As MideVan.G3dTrasf) Implements MideVan.IG3dFigura.Trasforma
        Dim i As Integer

        For i = 0 To Numero - 1
            Buffer(i) = t.Trasforma(Buffer(i))
        Next

        ' A general transform can rotate or scale, so the box cannot be shifted and is marked
        ' invalid.
        m_lva = False
    End Sub

    '****************************************************************************
    'GESTIONE DEI LIMITI DELLA FIGURA GEOMETRICA
    '****************************************************************************

    ''' <summary>
    ''' Restituisce il valore true poichè G3dInsPunti è limitato
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Limitato() As Boolean Implements MideVan.IG3dFigura.Limitato
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Restituisce il rettangolo che contiene gli elementi presenti 
    ''' nell'insieme geometrico
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Limiti() As MideVan.G3dRett Implements MideVan.IG3dFigura.Limiti
        ' Limiti calls LimCalcola before returning m_lim.
        LimCalcola()
        Return m_lim
    End Function

#Region "GESTIONE DEI LIMITI"

    Public Sub OnDeserialization(ByVal sender As Object) Implements System.Runtime.Serialization.IDeserializationCallback.OnDeserialization
        ' The limit fields are not serialized, so they are reset after deserialization.
        LimAzzera()
    End Sub

    ''' <summary>
    ''' Azzera i limiti della figura.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LimAzzera()
        m_lim = G3dRett.Nullo
        m_lva = False
    End Sub

    ''' <summary>
    ''' Ricalcola i limiti da tutti i punti se non sono validi.
    ''' </summary>
    Private Sub LimCalcola()
        If m_lva Then Return
        m_lim = G3dRett.Nullo
        If Numero > 0 Then
            m_lim = New G3dRett(Me(0), Me(0))
            For i As Integer = 1 To Numero - 1
                m_lim.Includi(Me(i))
            Next
        End If
        m_lva = True
    End Sub

    ''' <summary>
    ''' Includi il punto indicato nei limiti della figura geometrica
    ''' </summary>
    ''' <param name="p">punto da includere</param>
    ''' <remarks></remarks>
    Private Sub LimIncludi(ByVal p As G3dPunto)
        If m_lva Then
            m_lim.Includi(p)
        End If
    End Sub

    ''' <summary>
    ''' Includi il punto indicato nei limiti della figura geometrica.
    ''' </summary>
    ''' <param name="x">coordinata X punto da includere</param>
    ''' <param name="y">coordinata Y punto da includere</param>
    ''' <param name="z">coordinata Z punto da includere</param>
    ''' <remarks></remarks>
    Private Sub LimIncludi(ByVal x As Double, ByVal y As Double, ByVal z As Double)
        If m_lva Then
            m_lim.Includi(x, y, z)
        End If
    End Sub

    ''' <summary>
    ''' Esclude il punto indicato dai limiti della figura. 
    ''' </summary>
    ''' <param name="p">punto da togliere</param>
    ''' <remarks>Può richiedere o meno che siano rivisti i limiti della 
    ''' figura.</remarks>
    Private Sub LimRimuovi(ByVal p As G3dPunto)
        If Not m_lva Then
            Exit Sub
        End If
        ' The cached box is kept when m_lim.Contiene(p) is True; only otherwise is it marked
        ' invalid.
        If Not m_lim.Contiene(p) Then
            m_lva = False
        End If
    End Sub

    ''' <summary>
    ''' Verifica se le modifiche avvenute sui punti richiedono una revisione
    ''' dei limiti della figura.
    ''' </summary>
    ''' <param name="p0">punto originale</param>
    ''' <param name="p1">punto modificato</param>
    ''' <remarks></remarks>
    Private Sub LimSostituisci(ByVal p0 As G3dPunto, ByVal p1 As G3dPunto)
        If Not m_lva Then
            Exit Sub
        End If
        ' If the old point lay in the box, the box is extended with the new point; otherwise
        ' it is marked invalid.
        If Not m_lim.Contiene(p0) Then
            m_lva = False
        Else
            m_lim.Includi(p1)
        End If
    End Sub

#End Region

#Region "OVERRIDE"

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Me.Clone
    End Function

    Public Function Clone() As MideVan.G3dInsPunti
        Dim f As MideVan.G3dInsPunti

        f = New MideVan.G3dInsPunti
        ' Copies the points together with the box and its validity, so the clone does not
        ' start with an invalid box.
        f.Buffer.Aggiungi(Buffer)
        f.m_lim = m_lim
        f.m_lva = m_lva

        Return f
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim a As G3dInsPunti
        Dim i As Integer

        If obj Is Nothing Then Return False
        If Not TypeOf obj Is MideVan.G3dInsPunti Then
            Return False
        End If

        a = DirectCast(obj, MideVan.G3dInsPunti)

        ' The comparison is order-sensitive, point by point: the same points in another order
        ' are not equal.
        If Numero <> a.Numero Then Return False

        For i = 0 To Numero - 1
            If Me(i) <> a(i) Then Return False
        Next

        Return True
    End Function

    Public Shared Operator =(ByVal a As MideVan.G3dInsPunti, ByVal b As MideVan.G3dInsPunti) As Boolean
        ' Nothing on the left equals only Nothing on the right.
        If a Is Nothing Then
            Return b Is Nothing
        End If
        Return a.Equals(b)
    End Operator

    Public Shared Operator <>(ByVal a As MideVan.G3dInsPunti, ByVal b As MideVan.G3dInsPunti) As Boolean
        Return Not a = b
    End Operator

#End Region

#Region "CONVERSIONE TRAMITE XML"

    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("G3dInsPunti", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' n is written before the points; the reader uses it as the number of child elements
        ' to read.
        wrt.WriteAttributeString("n", ns_uri, System.Xml.XmlConvert.ToString(Numero))
        For i As Integer = 0 To Numero - 1
            Valore(i).ConvertiInXml(wrt, ns_uri)
        Next
        wrt.WriteEndElement()
    End Sub

    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        Dim n, d As Integer
        Dim pt As G3dPunto

        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "G3dInsPunti" Then
            Throw New ErrXmlConvNomeElementoException("G3dInsPunti", rdr.LocalName)
        End If

        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("G3dInsPunti", "versione")
        End If
        'legge solo gli attributi conformi alla versione
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("G3dInsPunti", rdr.Value)
        End If

        ' n must be the second attribute, right after versione.
        If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "n" Then
            Throw New ErrXmlConvAttributoMancanteException("G3dInsPunti", "n")
        End If
        n = XmlConvert.ToInt32(rdr.Value)

        rdr.MoveToElement()
        d = rdr.Depth
        rdr.Read()
        ' Svuota runs before the empty-element check, so an empty element leaves an empty set.
        Svuota()
        If rdr.Depth <= d Then Exit Sub
        ' While m_lva is False, each Aggiungi below skips LimIncludi during loading.
        m_lva = False
        ' Reads at most n points. If the parent closes earlier, it returns with the points
        ' read so far.
        For i As Integer = 0 To n - 1
            'legge eventuali elementi successivi
            Do Until rdr.NodeType = Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= d Then Exit Sub
            Loop
            pt = New G3dPunto
            pt.ConvertiDaXml(rdr, ns_uri)
            Aggiungi(pt)
        Next

        'esce dall'elemento corrente e si posiziona sul successivo
        XmlConv.XmlEsciDaElemento(rdr, d)
    End Sub
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' Nothing or an empty prefix gives the bare element name.
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "G3dInsPunti"
        Else
            Return ns_prefix & ":" & "G3dInsPunti"
        End If
    End Function

#End Region

End Class
