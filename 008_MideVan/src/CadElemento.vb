Option Strict On
Option Explicit On
Option Infer Off

Imports System.Drawing

''' <summary>
''' Classe base astratta per la creazione di un qualsiasi elemento (autonomo) D'Omnia
''' </summary>
<Serializable()> _
Public MustInherit Class CadElemento
    Implements System.ICloneable

    ''' <summary>
    ''' Bit-flag state of the element. The Stato* methods below set, clear and test it with
    ''' And/Or, and it starts with no flag set.
    ''' </summary>
    Private m_st As Cad.EleStato = Cad.EleStato.Nessuno

    ''' <summary>
    ''' Typed clone supplied by each subclass. ICloneable.Clone at the end of the class forwards
    ''' here, so both entry points give the same copy.
    ''' </summary>
    Public MustOverride Function Clone() As CadElemento

    ''' <summary>
    ''' Colore dell'elemento
    ''' </summary>
    Public MustOverride Property Colore() As System.Drawing.Color

    ''' <summary>
    ''' Allineamento dell'oggetto (dipendente del contesto)
    ''' </summary>
    Public MustOverride Property Allineamento() As G2d.Allineamento

    ''' <summary>
    ''' Tipo di elemento (Cerchio, Poligono ...)
    ''' </summary>
    Public MustOverride ReadOnly Property Nome() As String

    ''' <summary>
    ''' Vero per gli elementi disegnati come immagine rasterizzata, esclusi dalla trappola. Falso
    ''' per gli elementi geometrici.
    ''' </summary>
    Public Overridable ReadOnly Property ImmagineRasterizzata() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' True se l'elemento ha i limiti definiti
    ''' </summary>
    Default Public MustOverride ReadOnly Property HaLimiti(ByVal fog As Boolean) As Boolean

    ''' <summary>
    ''' Style hooks take a style kind plus an integer index. The polygon element looks that
    ''' index up in the CadInsStili set that is passed around as ist.
    ''' </summary>
    Public MustOverride Function StileUsa(ByVal ts As CadStile.TipologiaStile, ByVal ind As Integer) As Boolean
    Public MustOverride Sub StileSostituisci(ByVal ts As CadStile.TipologiaStile, ByVal ind As Integer, ByVal ind_nuovo As Integer)
    Public MustOverride Sub StileAssegna(ByVal ts As CadStile.TipologiaStile, ByVal ind As Integer)

    ''' <summary>
    ''' Numero punti di controllo
    ''' </summary>
    Public MustOverride ReadOnly Property PcNum() As Integer

    ''' <summary>
    ''' Punti di controllo
    ''' </summary>
    Public MustOverride ReadOnly Property PcVal(ByVal i As Integer) As G2dPunto

    ''' <summary>
    ''' Imposta il nuovo punto di controllo i restituendo vero se impostata
    ''' </summary>
    Public MustOverride Function PcImposta(ByVal i As Integer, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean

    ''' <summary>
    ''' Punto di traslazione dell'elemento
    ''' </summary>
    Public MustOverride ReadOnly Property PtTra() As G2dPunto

    ''' <summary>
    ''' Punti di rotazione dell'elemento
    ''' </summary>
    Public MustOverride ReadOnly Property PtRot() As G2dPunto

    ''' <summary>
    ''' Verifica se il punto di rototraslazione e' attivo
    ''' </summary>
    Public MustOverride ReadOnly Property PtTraAttivo() As Boolean

    ''' <summary>
    ''' Verifica se il punto di rotazione e' attivo
    ''' </summary>
    Public MustOverride ReadOnly Property PtRotAttivo() As Boolean

    ''' <summary>
    ''' Imposta il nuovo punto di traslazione restituendo vero se impostato
    ''' </summary>
    Public MustOverride Function PtTraImposta(ByVal p As G2dPunto, ByVal pdef As Boolean) As Boolean

    ''' <summary>
    ''' Imposta il nuovo punto di rotazione restituendo vero se impostata
    ''' </summary>
    Public MustOverride Function PtRotImposta(ByVal p As G2dPunto, ByVal pdef As Boolean) As Boolean

    ''' <summary>
    ''' Restituisce i limiti dell'elemento senza contesto di disegno
    ''' </summary>
    Public MustOverride Function Limiti() As G2dRett

    ''' <summary>
    ''' Restituisce i limiti dell'elemento nel contesto di disegno
    ''' </summary>
    ''' <param name="dis">
    ''' Contesto di disegno
    ''' </param>
    ''' <param name="tr_rf">
    ''' Trasformazione di riferimento
    ''' </param>
    ''' <param name="ist">
    ''' Stili da utilizzare
    ''' </param>
    Public MustOverride Function Limiti(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dRett

    ''' <summary>
    ''' Verifica se l'elemento interseca la linea lin ignorando il contesto di disegno
    ''' </summary>
    ''' <param name="lin">
    ''' Linea candidata
    ''' </param>
    Public MustOverride Function Interseca(ByVal lin As IG2dLinea) As Boolean

    ''' <summary>
    ''' Verifica se l'elemento interseca la linea lin salvando i punti di intersezione in ip
    ''' </summary>
    ''' <param name="lin">
    ''' Linea candidata
    ''' </param>
    ''' <param name="ip">
    ''' Insieme di punti di intersezione in cui memorizzare gli eventuali punti trovati
    ''' </param>
    ''' <returns>
    ''' Numero di intersezioni trovate
    ''' </returns>
    Public MustOverride Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Integer

    ''' <summary>
    ''' Verifica se l'elemento interseca l'elemento ele 
    ''' </summary>
    ''' <param name="ele">
    ''' Elemento candidato
    ''' </param>
    Public MustOverride Function Interseca(ByVal ele As CadElemento) As Boolean

    ''' <summary>
    ''' Verifica se l'elemento interseca l'elemento ele salvando i punti di intersezione in ip
    ''' </summary>
    ''' <param name="ele">
    ''' Elemento candidato
    ''' </param>
    ''' <param name="ip">
    ''' Insieme di punti di intersezione in cui memorizzare gli eventuali punti trovati
    ''' </param>
    ''' <returns>
    ''' Numero di intersezioni trovate
    ''' </returns>
    Public MustOverride Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti) As Integer

    ''' <summary>
    ''' Verifica se un elemento interseca un segmento nel contesto di disegno
    ''' </summary>
    Public MustOverride Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean

    ''' <summary>
    ''' Verifica un elemento interseca un segmento salvando i punti di intersezione nel contesto di disegno
    ''' </summary>
    Public MustOverride Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer

    ''' <summary>
    ''' Determina la distanza minima di un punto dal contorno geometrico dell'elemento
    ''' </summary>
    Public MustOverride Function Distanza(ByVal pf As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Double

    ''' <summary>
    ''' Informazione semplice associata all'elemento
    ''' </summary>
    Public Overridable ReadOnly Property InfoDato() As Object
        Get
            ' Default is Nothing, so elements that don't override this carry no attached data.
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Informazione semplice associata ad un punto dell'elemento nel contesto di disegno
    ''' </summary>
    Public Overridable Function InfoDatoPunto(ByRef pf As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Object
        Return Nothing
    End Function

    ''' <summary>
    ''' Informazione stringa associata all'elemento
    ''' </summary>
    Public Overridable ReadOnly Property InfoStringa() As String
        Get
            ' Default is an empty string. ConfrontaPerInfoStringa reads this, so elements
            ' without an override all compare equal and sort together.
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Informazione stringa associata ad un punto dell'elemento nel contesto di disegno
    ''' </summary>
    Public Overridable Function InfoStringaPunto(ByRef pf As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As String
        Return String.Empty
    End Function

    ''' <summary>
    ''' Numero punti medi
    ''' </summary>
    Public Overridable ReadOnly Property PmNum() As Integer
        Get
            ' Zero mid points by default. PmVal below throws for every index, so callers must
            ' check PmNum before reading PmVal.
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Punti medi
    ''' </summary>
    Public Overridable ReadOnly Property PmVal(ByVal i As Integer) As G2dPunto
        Get
            ' Every index is out of range here, because PmNum reports zero points.
            Throw New ErrIndiceInadattoException(i)
        End Get
    End Property

    ''' <summary>
    ''' Verifica se l'elemento interseca la linea lin nel contesto di disegno
    ''' </summary>
    Public Overridable Function Interseca(ByVal lin As IG2dLinea, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
        Dim q As G2dQuadrilatero
        Dim r As G2dRett

        'Utilizza il rettangolo dei limiti
        r = Limiti(dis, tr_rf, ist)
        ' Fallback: the bounding rectangle stands in for the real outline, so the result is
        ' approximate. Every bounds-based method here sets Positivo before reading the four
        ' corners.
        r.Positivo = True
        q = New G2dQuadrilatero(r.Vertice(0), r.Vertice(1), r.Vertice(2), r.Vertice(3))
        Return q.Interseca(lin)
    End Function

    ''' <summary>
    ''' Verifica se l'elemento interseca la linea lin salvando i punti di intersezione in ip nel contesto di disegno
    ''' </summary>
    Public Overridable Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer
        Dim q As G2dQuadrilatero
        Dim r As G2dRett

        'Utilizza il rettangolo dei limiti
        r = Limiti(dis, tr_rf, ist)
        r.Positivo = True
        q = New G2dQuadrilatero(r.Vertice(0), r.Vertice(1), r.Vertice(2), r.Vertice(3))
        Return q.Interseca(lin, ip)
    End Function

    ''' <summary>
    ''' Verifica se l'elemento interseca l'elemento ele nel contesto di disegno
    ''' </summary>
    Public Overridable Function Interseca(ByVal ele As CadElemento, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
        Dim q As G2dQuadrilatero
        Dim r As G2dRett

        'Utilizza il rettangolo dei limiti
        r = Limiti(dis, tr_rf, ist)
        r.Positivo = True
        q = New G2dQuadrilatero(r.Vertice(0), r.Vertice(1), r.Vertice(2), r.Vertice(3))
        ' The roles are swapped here. The other element tests itself against this element's
        ' bounding quadrilateral, so its own override decides how precise the test is.
        Return ele.Interseca(CType(q, IG2dLinea), dis, tr_rf, ist)
    End Function

    ''' <summary>
    ''' Verifica se l'elemento interseca l'elemento ele salvando i punti di intersezione in ip nel contesto di disegno
    ''' </summary>
    Public Overridable Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer
        Dim q As G2dQuadrilatero
        Dim r As G2dRett

        'Utilizza il rettangolo dei limiti
        r = Limiti(dis, tr_rf, ist)
        r.Positivo = True
        q = New G2dQuadrilatero(r.Vertice(0), r.Vertice(1), r.Vertice(2), r.Vertice(3))
        ' Same swap as above. Any intersection points are added to ip by the other element's
        ' override.
        Return ele.Interseca(CType(q, IG2dLinea), ip, dis, tr_rf, ist)
    End Function

    ''' <summary>
    ''' Restituisce la proiezione ortogonale più vicina su di un punto
    ''' </summary>
    Public Overridable Function PuntoVicino(ByVal pf As G2dPunto, ByVal vf As G2dVettore, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dPunto
        Dim pmin As G2dPunto
        Dim dm As Double
        Dim r As G2dRett
        Dim dc As Double
        Dim pc As G2dPunto
        Dim i As Integer

        'Valore di default
        r = Limiti(dis, tr_rf, ist)
        r.Positivo = True
        pmin = r.Vertice(0)
        ' Each corner of the bounds is scored by DistanzaPuntoRetta2 against the line through
        ' pf with direction vf. Only a strictly smaller score replaces the best, so on a tie
        ' the earlier corner wins.
        dm = G2d.DistanzaPuntoRetta2(pmin, pf, vf)
        For i = 1 To 3
            pc = r.Vertice(i)
            dc = G2d.DistanzaPuntoRetta2(pc, pf, vf)
            If dc < dm Then
                dm = dc
                pmin = pc
            End If
        Next i
        'Esce
        Return pmin
    End Function

    ''' <summary>
    ''' Determina gli estremi rispetto ad una direzione dir in un contesto di disegno
    ''' </summary>
    Public Overridable Sub Estremi(ByVal dir As G2dVettore, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili, ByRef est0 As G2dPunto, ByRef est1 As G2dPunto)
        Dim dp As G2dVettore
        Dim r As G2dRett

        'Calcola gli estremi propri 
        r = Limiti(dis, tr_rf, ist)
        r.Positivo() = True
        ' est0 comes from the reversed direction and est1 from dir, so they are the bounding
        ' corners lying back and forward along dir.
        est0 = r.VerticeDirezione(dir.Invertito)
        est1 = r.VerticeDirezione(dir)
        'Calcola gli estremi puntuali
        dp = dir : dp.Ruota90a()
        est0 = PuntoVicino(est0, dp, dis, tr_rf, ist)
        est1 = PuntoVicino(est1, dp, dis, tr_rf, ist)
    End Sub

    ''' <summary>
    ''' Esporta le geometrie in formato DXF
    ''' </summary>
    Public Overridable Sub Esporta(ByVal sc As ICadDxfDisegno, ByVal opz As Cad.OpzEsportaDxf, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili)
    End Sub


#Region " Metodi di disegno "

    ''' <summary>
    ''' Proietta all'interno della struttura l'elemento corrente
    ''' </summary>
    Public MustOverride Function Proietta(ByVal pr As G2dPunto, ByRef ppr As G2dPunto) As Boolean

    ''' <summary>
    ''' Trasforma l'elemento con la trasfromazione tr
    ''' </summary>
    Public MustOverride Sub Trasforma(ByVal tr As G2dTrasf)

    ''' <summary>
    ''' Disegna effettivamente l'elemento
    ''' </summary>
    ''' <param name="tr_rf">
    ''' Trasformazione da coordinate relative a elemento a relative al foglio
    ''' Fe <elemento> * tr_sd * tr_fd
    ''' </param>
    ''' <param name="tr_fd">
    ''' Ingandramento foglio
    ''' </param>
    Protected MustOverride Sub DisegnaElemento(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili, ByVal opzd As Cad.OpzDisegno)

#End Region

    ' Costruttori
    Public Sub New()
        MyBase.New()
        m_st = Cad.EleStato.Nessuno
    End Sub
    ''' <summary>
    ''' The copy constructor copies only the state flags, and e must not be Nothing.
    ''' </summary>
    Public Sub New(ByVal e As CadElemento)
        MyBase.New()
        'Copia l'elemento
        m_st = e.m_st
    End Sub

    ''' <summary>
    ''' Stato dell'elemento
    ''' </summary>
    Friend Property Stato() As Cad.EleStato
        Get
            Return m_st
        End Get
        Set(ByVal value As Cad.EleStato)
            m_st = value
        End Set
    End Property

    ''' <summary>
    ''' Verifica la presenza di un particolare stato
    ''' </summary>
    Friend Function StatoVerifica(ByVal s As Cad.EleStato) As Boolean
        ' True only when every bit of s is present in the state. Having just one of several
        ' requested bits is not enough.
        If (m_st And s) = s Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Aggiunge un particolare stato
    ''' </summary>
    Friend Sub StatoAggiungi(ByVal s As Cad.EleStato)
        ' Adds the bits of s without touching the others. Adding a bit that is already set
        ' changes nothing.
        m_st = m_st Or s
    End Sub

    ''' <summary>
    ''' Elimina un particolare stato
    ''' </summary>
    Friend Sub StatoElimina(ByVal s As Cad.EleStato)
        ' Clears only the bits of s. Bits that are not in s keep their value.
        m_st = CType(m_st And Not s, Cad.EleStato)
    End Sub

    ''' <summary>
    ''' Disegna effettivamente l'elemento controllando il contesto di disegno
    ''' </summary>
    Friend Sub Disegna(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili, ByVal opzd As Cad.OpzDisegno)
        Dim re As G2dRett               'Rettangolo degli estremi
        Dim cf As G2dRett               'Cornice foglio

        'Controlla se deve fare un controllo sulla cornice
        If opzd.OpzioniVista.UsaCornice Then
            'Nessun rettangolo propria
            re = Limiti(dis, tr_rf, ist)
            'Controlla se l'elemento è nella cornice
            cf = opzd.OpzioniVista.CorniceFoglio
            ' With UsaCornice set, an element whose drawing-context bounds don't overlap the
            ' sheet frame is skipped entirely. In that case opzd.StatoElemento is not updated
            ' either.
            If Not re.SovrapponeRet(cf) Then
                Exit Sub
            End If
        End If

        'Disegna
        opzd.StatoElemento = m_st
        DisegnaElemento(dis, tr_rf, tr_fd, ist, opzd)
    End Sub

    ''' <summary>
    ''' Disegna l'elemento in modalita' nodale
    ''' </summary>
    Friend Sub DisegnaNodi(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal opzd As Cad.OpzDisegno)
        Dim dm As Integer               'Dimensione semilato maniglia in pix
        Dim i As Integer
        Dim np As Integer
        Dim pp As G2dPunto              'Posizione punto FCS
        Dim ppix As Point               'Posizione punto in pix GC

        'Disegna solo se richiesto
        If opzd.OpzioniVista.IgnoraStatoNodiAttivi Then Exit Sub

        'Controlla se gli elementi sono attivi
        If Not StatoVerifica(Cad.EleStato.NodiAttivi) Then Exit Sub

        'Determina la dimensione della maniglia in pixel
        'La dimensione in pixel che ricopre il raggio di apertura della manigla nelle
        'due direzioni corrisponde alla dimensione maniglia sullo schermo
        'In realta' 2 maniglie: una quadrata e una circolare
        dm = CInt((4 * (0.5F * (dis.GC.DpiX + dis.GC.DpiY))) / 25.4F)

        'Disegna tutti i punti associati all'elemento
        np = PcNum
        For i = 0 To np - 1
            ' Point path: element coordinates go to the sheet through tr_rf, then through
            ' tr_fd. The result, in millimetres, is scaled by DPI / 25.4 and mapped to device
            ' pixels. For example, 25.4 mm at 96 DPI gives 96 px before TrasformaInGCPix.
            pp = tr_fd.Trasforma(tr_rf.Trasforma(PcVal(i)))
            ppix = New Point(CInt(pp.x * dis.GC.DpiX / 25.4), CInt(pp.y * dis.GC.DpiY / 25.4))
            ppix = dis.TrasformaInGCPix(ppix)
            ' Control points are drawn in blue. The translation and rotation handles below are
            ' drawn in red.
            Cad.DisegnaPuntoPix(dis.GC, ppix, dm, CadTipoTrappola.EleNodi, Color.Blue)
        Next i

        'Disegna i punti specifici dell'elemento
        If PtTraAttivo Then
            pp = tr_fd.Trasforma(tr_rf.Trasforma(PtTra))
            ppix = New Point(CInt(pp.x * dis.GC.DpiX / 25.4), CInt(pp.y * dis.GC.DpiY / 25.4))
            ppix = dis.TrasformaInGCPix(ppix)
            Cad.DisegnaPuntoPix(dis.GC, ppix, dm, CadTipoTrappola.EleNodi, Color.Red)
        End If
        If PtRotAttivo Then
            pp = tr_fd.Trasforma(tr_rf.Trasforma(PtRot))
            ppix = New Point(CInt(pp.x * dis.GC.DpiX / 25.4), CInt(pp.y * dis.GC.DpiY / 25.4))
            ppix = dis.TrasformaInGCPix(ppix)
            Cad.DisegnaPuntoPix(dis.GC, ppix, dm, CadTipoTrappola.EleNodi, Color.Red)
        End If
    End Sub

#Region " Metodi di confronto "

    ''' <summary>
    ''' Ordinamento per colore
    ''' </summary>
    Friend Class ConfrontaPerColore
        Implements System.Collections.IComparer
        Implements System.Collections.Generic.IComparer(Of CadElemento)
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim e1 As CadElemento
            Dim e2 As CadElemento

            'Controllo
            If x Is Nothing AndAlso y Is Nothing Then Return 0
            ' Nothing sorts before any element, and two Nothings compare equal. The same rule
            ' is used in every comparer below.
            If x Is Nothing Then Return -1
            If y Is Nothing Then Return 1

            'Confronta
            e1 = CType(x, CadElemento)
            e2 = CType(y, CadElemento)
            Return Compare(e1, e2)
        End Function
        Public Function Compare(ByVal x As CadElemento, ByVal y As CadElemento) As Integer Implements System.Collections.Generic.IComparer(Of CadElemento).Compare
            'Comparazione colore
            If x.Colore.ToArgb < y.Colore.ToArgb Then
                Return -1
            ElseIf x.Colore.ToArgb > y.Colore.ToArgb Then
                Return 1
            Else
                Return 0
            End If
        End Function
    End Class

    ''' <summary>
    ''' Ordinamento per infoStringa
    ''' </summary>
    Friend Class ConfrontaPerInfoStringa
        Implements System.Collections.IComparer
        Implements System.Collections.Generic.IComparer(Of CadElemento)
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim e1 As CadElemento
            Dim e2 As CadElemento

            'Controllo
            If x Is Nothing AndAlso y Is Nothing Then Return 0
            If x Is Nothing Then Return -1
            If y Is Nothing Then Return 1

            'Confronta
            e1 = CType(x, CadElemento)
            e2 = CType(y, CadElemento)
            Return Compare(e1, e2)
        End Function
        Public Function Compare(ByVal x As CadElemento, ByVal y As CadElemento) As Integer Implements System.Collections.Generic.IComparer(Of CadElemento).Compare
            'Comparazione string
            Return String.Compare(x.InfoStringa, y.InfoStringa)
        End Function
    End Class

    ''' <summary>
    ''' Ordinamento per dimensione reale
    ''' </summary>
    Friend Class ConfrontaPerDimensioneReale
        Implements System.Collections.IComparer
        Implements System.Collections.Generic.IComparer(Of CadElemento)
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim e1 As CadElemento
            Dim e2 As CadElemento

            'Controllo
            If x Is Nothing AndAlso y Is Nothing Then Return 0
            If x Is Nothing Then Return -1
            If y Is Nothing Then Return 1

            'Confronta
            e1 = CType(x, CadElemento)
            e2 = CType(y, CadElemento)
            Return Compare(e1, e2)
        End Function
        Public Function Compare(ByVal x As CadElemento, ByVal y As CadElemento) As Integer Implements System.Collections.Generic.IComparer(Of CadElemento).Compare
            Dim a1 As Double
            Dim a2 As Double
            Dim r1 As G2dRett
            Dim r2 As G2dRett

            'Confronta
            '--------------------------------------------------------------------------
            'Limiti in coordinate proprie
            '--------------------------------------------------------------------------
            'Comparazione dimensione reale
            r1 = x.Limiti : r2 = y.Limiti
            ' Compares the area of the local bounds only. Different shapes with the same area
            ' compare equal: for example, 2 x 8 and 4 x 4 are both 16.
            a1 = r1.Base * r1.Altezza : a2 = r2.Base * r2.Altezza
            If a1 < a2 Then
                Return -1
            ElseIf a1 > a2 Then
                Return 1
            Else
                Return 0
            End If
        End Function
    End Class

    ''' <summary>
    ''' Ordinamento per dimensione foglio
    ''' </summary>
    Friend Class ConfrontaPerDimensioneFoglio
        Implements System.Collections.IComparer
        Implements System.Collections.Generic.IComparer(Of CadElemento)
        ''' <summary>
        ''' The drawing context is captured once at construction, so every comparison during a
        ''' sort uses the same dis, tr_rf and ist.
        ''' </summary>
        Private m_dis As WGdiDisegnatore
        Private m_tr As G2dTrasf
        Private m_ist As CadInsStili
        Public Sub New(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili)
            m_dis = dis
            m_tr = tr_rf
            m_ist = ist
        End Sub
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim e1 As CadElemento
            Dim e2 As CadElemento

            'Controllo
            If x Is Nothing AndAlso y Is Nothing Then Return 0
            If x Is Nothing Then Return -1
            If y Is Nothing Then Return 1

            'Confronta
            e1 = CType(x, CadElemento)
            e2 = CType(y, CadElemento)
            Return Compare(e1, e2)
        End Function
        Public Function Compare(ByVal x As CadElemento, ByVal y As CadElemento) As Integer Implements System.Collections.Generic.IComparer(Of CadElemento).Compare
            Dim a1 As Double
            Dim a2 As Double
            Dim r1 As G2dRett
            Dim r2 As G2dRett

            'Confronta
            '--------------------------------------------------------------------------
            'Limiti nel contesto di disegno
            '--------------------------------------------------------------------------
            'Comparazione dimensione foglio
            r1 = x.Limiti(m_dis, m_tr, m_ist)
            ' Bounds are recomputed on every comparison, so a sort calls Limiti for the same
            ' element many times.
            r2 = y.Limiti(m_dis, m_tr, m_ist)
            a1 = r1.Base * r1.Altezza : a2 = r2.Base * r2.Altezza
            If a1 < a2 Then
                Return -1
            ElseIf a1 > a2 Then
                Return 1
            Else
                Return 0
            End If
        End Function
    End Class

#End Region

#Region " Clone e Equals "

    ''' <summary>
    ''' Verifica l'uguaglianza tra elementi
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim oe As CadElemento

        'Confronto veloce
        If obj Is Nothing Then Return False
        ' The base equality compares only the state flags. Subclasses chain here first and
        ' then add their own fields.
        If Not TypeOf obj Is CadElemento Then Return False
        oe = CType(obj, CadElemento)

        'Elemento
        If m_st <> oe.m_st Then Return False

        'Esce
        Return True
    End Function

    ''' <summary>
    ''' Clona l'elemento in forma completa
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        ' Forwards to the typed Clone, so an override of Clone also changes what ICloneable
        ' returns.
        Return Me.Clone()
    End Function

#End Region

End Class
