' ------------------------------------------------------------------------------------------------------
Friend NotInheritable Class CadOpTrasforma
  Implements ICadOperazione

  ''' <summary>
  ''' Optional filter; Nothing applies the transform to every element passed in.
  ''' </summary>
  Private m_con As ICadCondizione
  Private m_tr As G2dTrasf
  Public Sub New(ByVal tr As G2dTrasf, ByVal con As ICadCondizione)
    m_tr = tr
    m_con = con
  End Sub
  ''' <summary>
  ''' The only operation in this file that reports True, as it is the only one that alters the
  ''' element.
  ''' </summary>
  Public ReadOnly Property Modifica() As Boolean Implements ICadOperazione.Modifica
    Get
      Return True
    End Get
  End Property
  Public Sub Esegui(ByVal e As CadElemento, ByVal iliv As Integer, ByVal iele As Integer) Implements ICadOperazione.Esegui
    '   Verifico la condizione
    If Not m_con Is Nothing Then
      If m_con.Verifica(e, iliv, iele) = False Then Exit Sub
    End If

    ' Transforms the element in place with the transform given at construction.
    e.Trasforma(m_tr)
  End Sub
End Class
' ------------------------------------------------------------------------------------------------------
Friend NotInheritable Class CadOpHaLimiti
  Implements ICadOperazione

  Private m_con As ICadCondizione
  ''' <summary>
  ''' Passed to the element's default Boolean property on each call.
  ''' </summary>
  Private m_fog As Boolean
  ''' <summary>
  ''' Sticky result: once an element yields True it stays True until Riavvia.
  ''' </summary>
  Private m_lim As Boolean
  Public Sub New(ByVal fog As Boolean, ByVal con As ICadCondizione)
    m_con = con
    m_fog = fog
    m_lim = False
  End Sub
  Public ReadOnly Property HaLimiti() As Boolean
    Get
      Return m_lim
    End Get
  End Property
  ''' <summary>
  ''' Resets the result so one instance can be reused for a new pass.
  ''' </summary>
  Public Sub Riavvia()
    m_lim = False
  End Sub
  Public ReadOnly Property Modifica() As Boolean Implements ICadOperazione.Modifica
    Get
      Return False
    End Get
  End Property
  Public Sub Esegui(ByVal e As CadElemento, ByVal iliv As Integer, ByVal iele As Integer) Implements ICadOperazione.Esegui
    '   Verifico la condizione
    If Not m_con Is Nothing Then
      If m_con.Verifica(e, iliv, iele) = False Then Exit Sub
    End If

    ' After the first True, later elements are not queried at all.
    If m_lim = True Then Exit Sub
    m_lim = e(m_fog)
  End Sub
End Class
' ------------------------------------------------------------------------------------------------------
Friend NotInheritable Class CadOpLimitiReali
  Implements ICadOperazione

  Private m_con As ICadCondizione
  ''' <summary>
  ''' False until the first accepted element seeds m_lim; Limiti is G2dRett.Nullo while it stays
  ''' False.
  ''' </summary>
  Private m_ini As Boolean
  Private m_lim As G2dRett
  Public Sub New(ByVal con As ICadCondizione)
    '   Definisco il retttangolo in modo tale
    '   che se vengono eseguite piu' operazioni
    '   in sequenza tutte iniziano correttamente
    m_con = con
    m_lim = G2dRett.Nullo
    m_ini = False
  End Sub
  Public ReadOnly Property Inizializzati() As Boolean
    Get
      Return m_ini
    End Get
  End Property
  Public ReadOnly Property Limiti() As G2dRett
    Get
      Return m_lim
    End Get
  End Property
  ''' <summary>
  ''' Restores the constructor's state so the next pass starts again from the first accepted
  ''' element.
  ''' </summary>
  Public Sub Riavvia()
    m_lim = G2dRett.Nullo
    m_ini = False
  End Sub
  Public ReadOnly Property Modifica() As Boolean Implements ICadOperazione.Modifica
    Get
      Return False
    End Get
  End Property
  Public Sub Esegui(ByVal e As CadElemento, ByVal iliv As Integer, ByVal iele As Integer) Implements ICadOperazione.Esegui
    '   Verifico la condizione
    If Not m_con Is Nothing Then
      If m_con.Verifica(e, iliv, iele) = False Then Exit Sub
    End If

    ' Only elements for which e(False) is True contribute. The first one's rectangle replaces
    ' m_lim outright, so Nullo is never merged in, and each later one is merged through Includi of
    ' its PMin and PMax corners.
    If e(False) = True Then
      If m_ini = False Then
        m_lim = e.Limiti
        m_ini = True
      Else
        Dim limp As G2dRett
        limp = e.Limiti
        m_lim.Includi(limp.PMin)
        m_lim.Includi(limp.PMax)
      End If
    End If
  End Sub
End Class
' ------------------------------------------------------------------------------------------------------
Friend NotInheritable Class CadOpLimitiFoglio
  Implements ICadOperazione

  Private m_con As ICadCondizione
  ''' <summary>
  ''' Drawer, reference transform and styles are kept for Limiti, which takes them to measure each
  ''' element; this class differs from CadOpLimitiReali only in these arguments and in testing
  ''' e(True).
  ''' </summary>
  Private m_dis As WGdiDisegnatore
  Private m_tr_rf As G2dTrasf
  Private m_ist As CadInsStili
  Private m_ini As Boolean
  Private m_lim As G2dRett
  Public Sub New(ByVal con As ICadCondizione, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili)
    '   Definisco il retttangolo in modo tale
    '   che se vengono eseguite piu' operazioni
    '   in sequenza tutte iniziano correttamente
    m_con = con
    m_dis = dis
    m_tr_rf = tr_rf
    m_ist = ist
    m_lim = G2dRett.Nullo
    m_ini = False
  End Sub
  Public ReadOnly Property Inizializzati() As Boolean
    Get
      Return m_ini
    End Get
  End Property
  Public ReadOnly Property Limiti() As G2dRett
    Get
      Return m_lim
    End Get
  End Property
  Public Sub Riavvia()
    m_lim = G2dRett.Nullo
    m_ini = False
  End Sub
  Public ReadOnly Property Modifica() As Boolean Implements ICadOperazione.Modifica
    Get
      Return False
    End Get
  End Property
  Public Sub Esegui(ByVal e As CadElemento, ByVal iliv As Integer, ByVal iele As Integer) Implements ICadOperazione.Esegui
    '   Verifico la condizione
    If Not m_con Is Nothing Then
      If m_con.Verifica(e, iliv, iele) = False Then Exit Sub
    End If

    ' Same seeding as CadOpLimitiReali: the first accepted element sets the rectangle, and later
    ' ones are merged via Includi of their two corners.
    If e(True) = True Then
      If m_ini = False Then
        m_lim = e.Limiti(m_dis, m_tr_rf, m_ist)
        m_ini = True
      Else
        Dim limp As G2dRett
        limp = e.Limiti(m_dis, m_tr_rf, m_ist)
        m_lim.Includi(limp.PMin)
        m_lim.Includi(limp.PMax)
      End If
    End If
  End Sub
End Class
' ------------------------------------------------------------------------------------------------------
Friend NotInheritable Class CadOpEstremiFoglio
  Implements ICadOperazione

  Private m_con As ICadCondizione
  ''' <summary>
  ''' Direction along which the two extremes are compared.
  ''' </summary>
  Private m_dir As G2dVettore
  Private m_dis As WGdiDisegnatore
  Private m_tr_rf As G2dTrasf
  Private m_ist As CadInsStili
  Private m_ini As Boolean
  ''' <summary>
  ''' Current start and end extremes; both are G2dPunto.Zero until the first accepted element and
  ''' carry no meaning while Inizializzati is False.
  ''' </summary>
  Private m_est0, m_est1 As G2dPunto
  ' -----------------------------------------------------------------------------
  Public Sub New(ByVal dir As G2dVettore, ByVal con As ICadCondizione, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili)
    '   Definisco il retttangolo in modo tale
    '   che se vengono eseguite piu' operazioni
    '   in sequenza tutte iniziano correttamente
    m_dir = dir
    m_con = con
    m_dis = dis
    m_tr_rf = tr_rf
    m_ist = ist
    m_est0 = G2dPunto.Zero
    m_est1 = G2dPunto.Zero
    m_ini = False
  End Sub
  ' -----------------------------------------------------------------------------
  Public ReadOnly Property Inizializzati() As Boolean
    Get
      Return m_ini
    End Get
  End Property
  Public ReadOnly Property Estremo0() As G2dPunto
    Get
      Return m_est0
    End Get
  End Property
  Public ReadOnly Property Estremo1() As G2dPunto
    Get
      Return m_est1
    End Get
  End Property
  ' -----------------------------------------------------------------------------
  Public Sub Riavvia()
    m_est0 = G2dPunto.Zero
    m_est1 = G2dPunto.Zero
    m_ini = False
  End Sub
  ' -----------------------------------------------------------------------------
  Public ReadOnly Property Modifica() As Boolean Implements ICadOperazione.Modifica
    Get
      Return False
    End Get
  End Property
  ' -----------------------------------------------------------------------------
  Public Sub Esegui(ByVal e As CadElemento, ByVal iliv As Integer, ByVal iele As Integer) Implements ICadOperazione.Esegui
    '   Verifico la condizione
    If Not m_con Is Nothing Then
      If m_con.Verifica(e, iliv, iele) = False Then Exit Sub
    End If
    Dim est0, est1 As G2dPunto
    If m_ini = False Then
      ' The first accepted element writes its extremes straight into the fields, so the Zero start
      ' values are never compared.
      e.Estremi(m_dir, m_dis, m_tr_rf, m_ist, m_est0, m_est1)
      m_ini = True
    Else
      e.Estremi(m_dir, m_dis, m_tr_rf, m_ist, est0, est1)
      ' Each candidate is measured against the opposite current extreme. est0 replaces m_est0 when
      ' its product with m_dir, taken from m_est1, is smaller than that of m_est0, and est1
      ' replaces m_est1 symmetrically when larger. The two tests are independent, so one element
      ' can move both extremes. Unlike the limit classes, every element passing the condition
      ' counts, with no e(...) test.
      If m_dir * (est0 - m_est1) < m_dir * (m_est0 - m_est1) Then m_est0 = est0
      If m_dir * (est1 - m_est0) > m_dir * (m_est1 - m_est0) Then m_est1 = est1
    End If
  End Sub
End Class
' ------------------------------------------------------------------------------------------------------
Friend NotInheritable Class CadRicVicinoPuntoFoglio
  Implements ICadRicerca

  ''' <summary>
  ''' Query point, and the acceptance distance held in m_d.
  ''' </summary>
  Private m_p As G2dPunto
  Private m_d As Double
  Private m_dis As WGdiDisegnatore
  Private m_tr_rf As G2dTrasf
  Private m_ist As CadInsStili
  Private m_ele As CadElemento
  Private m_iliv, m_iele As Integer
  ''' <summary>
  ''' Smallest distance seen so far; starting at Double.MaxValue makes the first element always
  ''' taken.
  ''' </summary>
  Private m_dmin As Double
  Public Sub New(ByVal pf As G2dPunto, ByVal df As Double, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili)
    m_p = pf
    m_d = df

    m_dis = dis
    m_tr_rf = tr_rf
    m_ist = ist

    m_ele = Nothing
    m_iliv = -1
    m_iele = -1
    m_dmin = Double.MaxValue
  End Sub
  Public Function Conclusa(ByVal e As CadElemento, ByVal iliv As Integer, ByVal iele As Integer) As Boolean Implements ICadRicerca.Conclusa
    Dim dmin As Double
    dmin = e.Distanza(m_p, m_dis, m_tr_rf, m_ist)
    ' Conclusa never returns True, so it takes every element offered, and with <= a later element
    ' at equal distance replaces the earlier one. The limit m_d is not applied here but in Numero
    ' and Esegui.
    If dmin <= m_dmin Then
      m_dmin = dmin
      m_ele = e
      m_iliv = iliv
      m_iele = iele
    End If

    Return False
  End Function
  Public ReadOnly Property Numero() As Integer Implements ICadRicerca.Numero
    Get
      ' Zero results when nothing was scanned or the nearest element lies beyond m_d. Example: m_d
      ' = 2 and a nearest distance of 2.5 give 0.
      If m_ele Is Nothing Or m_dmin > m_d Then Return 0
      Return 1
    End Get
  End Property
  Default Public ReadOnly Property Elemento(ByVal i As Integer) As CadElemento
    Get
      ' The index is ignored; this returns the single nearest element even when Numero is 0
      ' because it lies beyond m_d.
      Return m_ele
    End Get
  End Property
  Public ReadOnly Property IndiceLivello(ByVal i As Integer) As Integer Implements ICadRicerca.IndiceLivello
    Get
      Return m_iliv
    End Get
  End Property
  Public ReadOnly Property IndiceElemento(ByVal i As Integer) As Integer Implements ICadRicerca.IndiceElemento
    Get
      Return m_iele
    End Get
  End Property
  Public Sub Esegui(ByVal o As ICadOperazione) Implements ICadRicerca.Esegui
    ' Runs the operation on at most one element, under the same test as Numero.
    If m_ele Is Nothing Or m_dmin > m_d Then Exit Sub
    o.Esegui(m_ele, m_iliv, m_iele)
  End Sub
End Class
' ------------------------------------------------------------------------------------------------------
Friend NotInheritable Class CadRicViciniPuntoFoglio
  Implements ICadRicerca

  Private m_p As G2dPunto
  Private m_d As Double
  Private m_dis As WGdiDisegnatore
  Private m_tr_rf As G2dTrasf
  Private m_ist As CadInsStili
  ''' <summary>
  ''' Parallel buffers: entry k of m_ind holds the level and element indices of entry k of m_ele.
  ''' </summary>
  Private m_ele As SDaTBuffer(Of CadElemento)
  Private m_ind As SDaTBuffer(Of GenCoppiaStr(Of Integer, Integer))
  Private m_dmin As Double
  ''' <summary>
  ''' Appends an element whenever its distance is within df and not larger than the smallest seen
  ''' so far. The buffer holds the chain of successive minima in scan order. Example: distances 5,
  ''' 3, 4, 3 within df = 10 keep the elements at 5, 3 and 3; with df = 4 those at 3 and 3.
  ''' </summary>
  Public Sub New(ByVal pf As G2dPunto, ByVal df As Double, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili)
    m_p = pf
    m_d = df

    m_dis = dis
    m_tr_rf = tr_rf
    m_ist = ist

    m_ele = New SDaTBuffer(Of CadElemento)
    m_ind = New SDaTBuffer(Of GenCoppiaStr(Of Integer, Integer))
    m_dmin = Double.MaxValue
  End Sub
  Public Function Conclusa(ByVal e As CadElemento, ByVal iliv As Integer, ByVal iele As Integer) As Boolean Implements ICadRicerca.Conclusa
    Dim dmin As Double
    dmin = e.Distanza(m_p, m_dis, m_tr_rf, m_ist)
    ' The distance limit is checked before m_dmin is lowered, so elements beyond df never tighten
    ' the running minimum.
    If dmin <= m_dmin And dmin <= m_d Then
      m_dmin = dmin
      m_ele.Aggiungi(e)
      m_ind.Aggiungi(New GenCoppiaStr(Of Integer, Integer)(iliv, iele))
    End If

    Return False
  End Function
  Public ReadOnly Property Numero() As Integer Implements ICadRicerca.Numero
    Get
      Return m_ele.Numero
    End Get
  End Property
  Default Public ReadOnly Property Elemento(ByVal i As Integer) As CadElemento
    Get
      Return m_ele(i)
    End Get
  End Property
  Public ReadOnly Property IndiceLivello(ByVal i As Integer) As Integer Implements ICadRicerca.IndiceLivello
    Get
      Return m_ind(i).Ele1
    End Get
  End Property
  Public ReadOnly Property IndiceElemento(ByVal i As Integer) As Integer Implements ICadRicerca.IndiceElemento
    Get
      Return m_ind(i).Ele2
    End Get
  End Property
  Public Sub Esegui(ByVal o As ICadOperazione) Implements ICadRicerca.Esegui
    Dim lens As Integer
    For lens = 0 To m_ele.Numero - 1
      ' The operation runs in scan order, from the first minimum kept to the last.
      o.Esegui(m_ele(lens), m_ind(lens).Ele1, m_ind(lens).Ele2)
    Next
  End Sub
End Class
' ------------------------------------------------------------------------------------------------------
Friend NotInheritable Class CadRicCondizione
  Implements ICadRicerca

  ''' <summary>
  ''' Verifica is called with no Nothing check, so a condition must be supplied.
  ''' </summary>
  Private m_con As ICadCondizione
  Private m_ele As SDaTBuffer(Of CadElemento)
  Private m_ind As SDaTBuffer(Of GenCoppiaStr(Of Integer, Integer))
  Public Sub New(ByVal con As ICadCondizione)
    m_con = con
    m_ele = New SDaTBuffer(Of CadElemento)
    m_ind = New SDaTBuffer(Of GenCoppiaStr(Of Integer, Integer))
  End Sub
  Public Function Conclusa(ByVal e As CadElemento, ByVal iliv As Integer, ByVal iele As Integer) As Boolean Implements ICadRicerca.Conclusa
    ' Every element satisfying the condition is appended in the order Conclusa sees them; Conclusa
    ' never returns True, so the scan covers all elements offered.
    If m_con.Verifica(e, iliv, iele) = True Then
      m_ele.Aggiungi(e)
      m_ind.Aggiungi(New GenCoppiaStr(Of Integer, Integer)(iliv, iele))
    End If

    Return False
  End Function
  Public ReadOnly Property Numero() As Integer Implements ICadRicerca.Numero
    Get
      Return m_ele.Numero
    End Get
  End Property
  Default Public ReadOnly Property Elemento(ByVal i As Integer) As CadElemento
    Get
      Return m_ele(i)
    End Get
  End Property
  Public ReadOnly Property IndiceLivello(ByVal i As Integer) As Integer Implements ICadRicerca.IndiceLivello
    Get
      Return m_ind(i).Ele1
    End Get
  End Property
  Public ReadOnly Property IndiceElemento(ByVal i As Integer) As Integer Implements ICadRicerca.IndiceElemento
    Get
      Return m_ind(i).Ele2
    End Get
  End Property
  Public Sub Esegui(ByVal o As ICadOperazione) Implements ICadRicerca.Esegui
    Dim lens As Integer
    For lens = 0 To m_ele.Numero - 1
      o.Esegui(m_ele(lens), m_ind(lens).Ele1, m_ind(lens).Ele2)
    Next
  End Sub
End Class
