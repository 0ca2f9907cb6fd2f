''' <summary>
''' Classe che implementa un condizione predefinita sempre vera o falsa.
''' </summary>
Friend NotInheritable Class CadCondPredefinita : Implements ICadCondizione
    ''' <summary>
    ''' Fixed result returned for every element; the element and the two indices are ignored.
    ''' </summary>
    Private m_b As Boolean
    ''' <summary>Costruttore</summary>
    Public Sub New(ByVal b As Boolean)
        m_b = b
    End Sub
    ''' <summary>Interfaccia realizzata</summary>
    Private Function Verifica(ByVal e As CadElemento, ByVal iliv As Integer, ByVal iele As Integer) As Boolean _
            Implements ICadCondizione.Verifica
        Return m_b
    End Function
End Class
''' <summary>
''' Condizione di inclusione di un elemento in un dato rettangolo foglio
''' </summary>
Friend NotInheritable Class CadCondInRettangoloFoglio : Implements ICadCondizione
    Private m_r As G2dRett
    Private m_int As Boolean
    Private m_dis As WGdiDisegnatore
    Private m_tr_rf As G2dTrasf
    Private m_ist As CadInsStili
    ''' <summary>Interfaccia richiesta</summary>
    Public Function Verifica(ByVal e As CadElemento, ByVal iliv As Integer, ByVal iele As Integer) As Boolean Implements ICadCondizione.Verifica
        Dim rel As Boolean
        Dim ile As Integer
        Dim pa, pb As G2dPunto
        ' The element's limits are computed with the same drawer, sheet transform and style set
        ' that the side tests use, so both checks work in the same coordinates.
        Dim er As G2dRett : er = e.Limiti(m_dis, m_tr_rf, m_ist)
        ' Full containment is checked first; the side-crossing test runs only when this fails and
        ' crossing selection is enabled.
        rel = m_r.Contiene(er)
        ' With m_int False only elements lying wholly inside the rectangle match.
        If Not rel And m_int Then
            ' Sides are indexed 0 to 3 and tested in turn; the loop stops at the first side the
            ' element crosses.
            For ile = 0 To 3
                m_r.Lato(pa, pb, ile)
                If (e.Interseca(pa, pb, m_dis, m_tr_rf, m_ist)) Then
                    rel = True
                    Exit For
                End If
            Next
        End If
        Return rel
    End Function
    ''' <summary>Costruttore</summary>
    ''' <summary>
    ''' Rettangolo di vertici opposti p0 e p1 (in qualunque ordine).
    ''' </summary>
    Public Sub New(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal sel_int As Boolean, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili)
        Me.New(New G2dRett(New G2dPunto() {p0, p1}), sel_int, dis, tr_rf, ist)
    End Sub

    Public Sub New(ByVal r As G2dRett, _
                   ByVal sel_int As Boolean, _
                   ByVal dis As WGdiDisegnatore, _
                   ByVal tr_rf As G2dTrasf, _
                   ByVal ist As CadInsStili)
        m_r = r
        m_int = sel_int
        m_dis = dis
        m_tr_rf = tr_rf
        m_ist = ist
    End Sub
End Class
''' <summary>
''' Condizione di intersezione di un elemento con un segmento foglio
''' </summary>
Friend NotInheritable Class CadCondIntSegmentoFoglio : Implements ICadCondizione
    Private m_p0 As G2dPunto
    Private m_p1 As G2dPunto
    Private m_dis As WGdiDisegnatore
    Private m_tr_rf As G2dTrasf
    Private m_ist As CadInsStili
    ''' <summary>Interfaccia richiesta</summary>
    Public Function Verifica(ByVal e As CadElemento, ByVal iliv As Integer, ByVal iele As Integer) As Boolean Implements ICadCondizione.Verifica
        Return e.Interseca(m_p0, m_p1, m_dis, m_tr_rf, m_ist)
    End Function
    ''' <summary>Costruttore</summary>
    Public Sub New(ByVal pf0 As G2dPunto, _
                   ByVal pf1 As G2dPunto, _
                   ByVal dis As WGdiDisegnatore, _
                   ByVal tr_rf As G2dTrasf, _
                   ByVal ist As CadInsStili)
        m_p0 = pf0
        m_p1 = pf1
        m_dis = dis
        m_tr_rf = tr_rf
        m_ist = ist
    End Sub
End Class
''' <summary>
''' Condizione di intersezione di un elemento con una polilinea-foglio
''' </summary>
Friend NotInheritable Class CadCondIntPolilineaFoglio : Implements ICadCondizione
    Private m_pol As G2dPolilinea
    Private m_dis As WGdiDisegnatore
    Private m_tr_rf As G2dTrasf
    Private m_ist As CadInsStili
    ''' <summary>Interfaccia richiesta</summary>
    Public Function Verifica(ByVal e As CadElemento, ByVal iliv As Integer, ByVal iele As Integer) As Boolean Implements ICadCondizione.Verifica
        Dim iv As Integer
        Dim rel As Boolean = False
        ' Consecutive vertices are paired, so n vertices give n-1 segments (4 vertices give 3).
        ' The last vertex is not joined back to the first, and with fewer than two vertices the
        ' loop never runs and the result is False.
        For iv = 1 To m_pol.NumVertici - 1
            If (e.Interseca(m_pol(iv - 1), m_pol(iv), m_dis, m_tr_rf, m_ist)) Then
                rel = True
                Exit For
            End If
        Next
        Return rel
    End Function
    ''' <summary>Costruttore</summary>
    Public Sub New(ByVal polf As G2dPolilinea, _
                   ByVal dis As WGdiDisegnatore, _
                   ByVal tr_rf As G2dTrasf, _
                   ByVal ist As CadInsStili)
        m_pol = polf
        m_dis = dis
        m_tr_rf = tr_rf
        m_ist = ist
    End Sub
End Class
''' <summary>
''' Condizione di distanza minima di un elemento da un punto foglio
''' </summary>
Friend NotInheritable Class CadCondDistPuntoFoglio : Implements ICadCondizione
    Private m_p As G2dPunto
    Private m_d As Double
    Private m_dis As WGdiDisegnatore
    Private m_tr_rf As G2dTrasf
    Private m_ist As CadInsStili
    ''' <summary>Interfaccia richiesta</summary>
    Public Function Verifica(ByVal e As CadElemento, ByVal iliv As Integer, ByVal iele As Integer) As Boolean _
            Implements ICadCondizione.Verifica
        Dim d As Double
        d = e.Distanza(m_p, m_dis, m_tr_rf, m_ist)
        ' The bound is inclusive. With m_d = 2.0, an element at distance exactly 2.0 matches.
        If (d <= m_d) Then Return True Else Return False
    End Function
    ''' <summary>Costruttore</summary>
    Public Sub New(ByVal pf As G2dPunto, _
                   ByVal df As Double, _
                   ByVal dis As WGdiDisegnatore, _
                   ByVal tr_rf As G2dTrasf, _
                   ByVal ist As CadInsStili)
        m_p = pf
        m_d = df
        m_dis = dis
        m_tr_rf = tr_rf
        m_ist = ist
    End Sub
End Class
''' <summary>
''' Condizione di uguaglianza del colore di un elemento ad un dato colore
''' </summary>
Friend NotInheritable Class CadCondColore : Implements ICadCondizione
    Private m_col As System.Drawing.Color
    ''' <summary>Interfaccia realizzata</summary>
    Public Function Verifica(ByVal e As CadElemento, ByVal iliv As Integer, ByVal iele As Integer) As Boolean Implements ICadCondizione.Verifica
        Dim c As System.Drawing.Color = e.Colore
        ' Color.Equals also compares the name and known-colour state, so Color.Red and
        ' Color.FromArgb(255, 0, 0) are not equal even though their ARGB values match.
        Return m_col.Equals(c)
    End Function
    ''' <summary>Costruttore</summary>
    Public Sub New(ByVal col As System.Drawing.Color)
        m_col = col
    End Sub
End Class
''' <summary>
''' Condizione di appartenenza di un elemento ad un dato stile
''' </summary>
Friend NotInheritable Class CadCondStile : Implements ICadCondizione
    Private m_ts As CadStile.TipologiaStile
    Private m_is As Integer
    ''' <summary>Interfaccia realizzata</summary>
    Public Function Verifica(ByVal e As CadElemento, ByVal iliv As Integer, ByVal iele As Integer) As Boolean _
            Implements ICadCondizione.Verifica
        Return e.StileUsa(m_ts, m_is)
    End Function
    ''' <summary>Costruttore</summary>
    Public Sub New(ByVal ts As CadStile.TipologiaStile, ByVal i As Integer)
        m_ts = ts
        m_is = i
    End Sub
End Class
''' <summary>
''' Condizione di appartenenza ad una o tutte le stato dato
''' </summary>
Friend NotInheritable Class CadCondStatoAlmenoUna : Implements ICadCondizione
    Private m_s As Cad.EleStato
    ''' <summary>Interfaccia realizzata</summary>
    Public Function Verifica(ByVal e As CadElemento, ByVal iliv As Integer, ByVal iele As Integer) As Boolean _
            Implements ICadCondizione.Verifica
        ' Any shared bit is enough. With m_s = A Or B, an element carrying only B matches. With
        ' m_s = 0 no element ever matches.
        If (e.Stato And m_s) <> 0 Then Return True
        Return False
    End Function
    ''' <summary>Costruttore</summary>
    Public Sub New(ByVal s As Cad.EleStato)
        m_s = s
    End Sub
End Class
''' <summary>
''' Condizione di appartenenza ad una o tutte le stato dato
''' </summary>
Friend NotInheritable Class CadCondStatoTutte : Implements ICadCondizione
    Private m_s As Cad.EleStato
    ''' <summary>Interfaccia realizzata</summary>
    Public Function Verifica(ByVal e As CadElemento, ByVal iliv As Integer, ByVal iele As Integer) As Boolean _
            Implements ICadCondizione.Verifica
        ' Every bit of m_s must be set on the element. With m_s = A Or B, an element carrying only
        ' B fails. With m_s = 0 every element matches.
        If (e.Stato And m_s) = m_s Then Return True
        Return False
    End Function
    ''' <summary>Costruttore</summary>
    Public Sub New(ByVal s As Cad.EleStato)
        m_s = s
    End Sub
End Class
''' <summary>
''' Condizione per l'information della stringa
''' </summary>
Friend NotInheritable Class CadCondInfoStringa : Implements ICadCondizione
    Private m_s As String
    Private m_ug As Boolean
    ''' <summary>Interfaccia realizzata</summary>
    Public Function Verifica(ByVal e As CadElemento, ByVal iliv As Integer, ByVal iele As Integer) As Boolean _
            Implements ICadCondizione.Verifica
        If (m_ug) Then ' Uguaglianza
            If (m_s = e.InfoStringa) Then Return True Else Return False
        Else
            ' Substring search with String.IndexOf, which is case-sensitive and uses the current
            ' culture.
            If (e.InfoStringa.IndexOf(m_s) >= 0) Then Return True Else Return False
        End If
    End Function
    ''' <summary>Costruttore</summary>
    Public Sub New(ByVal s As String, ByVal ug As Boolean)
        m_s = s
        m_ug = ug
    End Sub
End Class
''' <summary>
''' Condizione per l'information dato
''' </summary>
Friend NotInheritable Class CadCondInfoDato : Implements ICadCondizione
    Private m_o As Object
    Private m_cr As Boolean
    ''' <summary>Interfaccia realizzata</summary>
    Public Function Verifica(ByVal e As CadElemento, ByVal iliv As Integer, ByVal iele As Integer) As Boolean _
            Implements ICadCondizione.Verifica
        If m_cr Then  'Confronto per riferimento
            ' Matches only when both hold the same instance, or when both are Nothing.
            Return Object.ReferenceEquals(m_o, e.InfoDato)
        Else ' Confronto per contenuto/valore 
            ' The shared Object.Equals treats two Nothing values as equal and Nothing against a
            ' value as unequal; otherwise it defers to m_o.Equals.
            Return Object.Equals(m_o, e.InfoDato)
        End If
    End Function
    ''' <summary>Costruttore</summary>
    Public Sub New(ByVal o As Object, ByVal cr As Boolean)
        m_o = o
        m_cr = cr
    End Sub
End Class
