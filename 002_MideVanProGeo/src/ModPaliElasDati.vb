' Holds the input data of the elastic pile model (a list of ModPalo, one ModTerreno, one
' ModFondazione and one ModSollecitazioni) and derives from it the geometry and a 3x3 matrix.
' Public setters write to the member objects, and only when the value differs they call
' SegnalaModifica and then ControllaDatoInserito. MatGlobale combines, for each pile, the
' coefficients from MatCongPalo with the terms from MatLocPalo. EseguiControllo reports invalid
' data to a listener. Clone, the XML conversion and Equals all walk the members in the same order:
' piles, terreno, fondazione, sollecitazioni.
Imports System.Xml

<Serializable()> Partial Public NotInheritable Class ModPaliElasDati
  Inherits ModDati

#Region "Membri dati privati"

  ''' <summary>
  ''' Piles in index order; the index is the one used by every Pal* property, by the error messages
  ''' (as i + 1) and by the XML order.
  ''' </summary>
  Private m_pal As List(Of ModPaliElas.ModPalo)
  Private m_ter As ModPaliElas.ModTerreno
  Private m_fon As ModPaliElas.ModFondazione
  Private m_sol As ModPaliElas.ModSollecitazioni

#End Region ' Membri dati privati

#Region "Costruttori"

  Friend Sub New()

    MyBase.New()

    ' A new model starts with two piles placed symmetrically at X0 = -140 and 140, so
    ' EstremiPaliSup gives -140 and 140 before any edit.
    m_pal = New List(Of ModPaliElas.ModPalo)(2)
    m_pal.Add(New ModPaliElas.ModPalo())
    m_pal.Add(New ModPaliElas.ModPalo())
    Me(0).X0 = -140.0
    Me(1).X0 = 140.0
    m_ter = New ModPaliElas.ModTerreno
    m_fon = New ModPaliElas.ModFondazione
    m_sol = New ModPaliElas.ModSollecitazioni

  End Sub

#End Region ' Costruttori

#Region "Proprietà (interne)"

  ''' <summary>
  ''' Default property, so Me(i) and Palo(i) both read m_pal directly; an out-of-range i throws from
  ''' the List. It does not signal a change.
  ''' </summary>
  Default Friend Property Palo(ByVal i As Integer) As ModPaliElas.ModPalo
    Get
      Return m_pal(i)
    End Get
    Set(ByVal value As ModPaliElas.ModPalo)
      m_pal(i) = value
    End Set
  End Property

  ''' <summary>
  ''' Replaces the whole list reference without SegnalaModifica or ControllaDatoInserito, unlike the
  ''' public setters.
  ''' </summary>
  Friend Property Pali As List(Of ModPaliElas.ModPalo)
    Get
      Return m_pal
    End Get
    Set(ByVal value As List(Of ModPaliElas.ModPalo))
      m_pal = value
    End Set
  End Property

  Friend Property Terreno As ModPaliElas.ModTerreno
    Get
      Return m_ter
    End Get
    Set(ByVal value As ModPaliElas.ModTerreno)
      m_ter = value
    End Set
  End Property

  Friend Property Fondazione As ModPaliElas.ModFondazione
    Get
      Return m_fon
    End Get
    Set(ByVal value As ModPaliElas.ModFondazione)
      m_fon = value
    End Set
  End Property

  Friend Property Sollecitazioni As ModPaliElas.ModSollecitazioni
    Get
      Return m_sol
    End Get
    Set(ByVal value As ModPaliElas.ModSollecitazioni)
      m_sol = value
    End Set
  End Property

#End Region ' Proprietà (interne)

#Region "Proprietà (pubbliche)"

  ''' <summary>
  ''' Resizes the list in place. Removal keeps the first value piles, and growth appends default
  ''' ModPalo objects. Example: 5 piles set to 3 calls RemoveRange(3, 2). Setting the current count
  ''' does nothing.
  ''' </summary>
  Public Property PalNumero As Integer
    Get
      Return m_pal.Count
    End Get
    Set(ByVal value As Integer)
      If m_pal.Count <> value Then

        If m_pal.Count > value Then
          m_pal.RemoveRange(value, m_pal.Count - value)
        End If
        Do While m_pal.Count <> value
          m_pal.Add(New ModPaliElas.ModPalo())
        Loop

        SegnalaModifica()
        ControllaDatoInserito()

      End If
    End Set
  End Property

  ''' <summary>
  ''' Every indexed Pal* property follows this pattern: read Me(i), and on a different value write
  ''' it, then signal the change and re-run the check.
  ''' </summary>
  Public Property PalModEl(ByVal i As Integer) As Double
    Get
      Return Me(i).ModEl
    End Get
    Set(ByVal value As Double)
      If value <> Me(i).ModEl Then
        Me(i).ModEl = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property PalDiametro(ByVal i As Integer) As Double
    Get
      Return Me(i).Diametro
    End Get
    Set(ByVal value As Double)
      If value <> Me(i).Diametro Then
        Me(i).Diametro = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property PalLunghezza(ByVal i As Integer) As Double
    Get
      Return Me(i).Lunghezza
    End Get
    Set(ByVal value As Double)
      If value <> Me(i).Lunghezza Then
        Me(i).Lunghezza = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property PalInclinazione(ByVal i As Integer) As Double
    Get
      Return Me(i).Inclinazione
    End Get
    Set(ByVal value As Double)
      If value <> Me(i).Inclinazione Then
        Me(i).Inclinazione = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property PalX0(ByVal i As Integer) As Double
    Get
      Return Me(i).X0
    End Get
    Set(ByVal value As Double)
      If value <> Me(i).X0 Then
        Me(i).X0 = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property PalIncernierato(ByVal i As Integer) As Boolean
    Get
      Return Me(i).Incernierato
    End Get
    Set(ByVal value As Boolean)
      If value <> Me(i).Incernierato Then
        Me(i).Incernierato = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property TerModG As Double
    Get
      Return m_ter.ModG
    End Get
    Set(ByVal value As Double)
      If value <> m_ter.ModG Then
        m_ter.ModG = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property TerDeltaModG As Double
    Get
      Return m_ter.DeltaModG
    End Get
    Set(ByVal value As Double)
      If value <> m_ter.DeltaModG Then
        m_ter.DeltaModG = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property TerCoeffPoisson As Double
    Get
      Return m_ter.CoeffPoisson
    End Get
    Set(ByVal value As Double)
      If value <> m_ter.CoeffPoisson Then
        m_ter.CoeffPoisson = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property FonX0 As Double
    Get
      Return m_fon.x0
    End Get
    Set(ByVal value As Double)
      If m_fon.x0 <> value Then
        m_fon.x0 = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property FonLar As Double
    Get
      Return m_fon.Larghezza
    End Get
    Set(ByVal value As Double)
      If m_fon.Larghezza <> value Then
        m_fon.Larghezza = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property SolNumero As Integer
    Get
      Return m_sol.Numero
    End Get
    Set(ByVal value As Integer)
      If m_sol.Numero <> value Then
        m_sol.Numero = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property SolX0 As Double
    Get
      Return m_sol.x0
    End Get
    Set(ByVal value As Double)
      If m_sol.x0 <> value Then
        m_sol.x0 = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Goes through the default indexer of ModSollecitazioni; N, T and M below use its indexed
  ''' members the same way.
  ''' </summary>
  Public Property SolNome(ByVal i As Integer) As String
    Get
      Return m_sol(i)
    End Get
    Set(ByVal value As String)
      If value <> m_sol(i) Then
        m_sol(i) = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property SolN(ByVal i As Integer) As Double
    Get
      Return m_sol.N(i)
    End Get
    Set(ByVal value As Double)
      If value <> m_sol.N(i) Then
        m_sol.N(i) = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property SolT(ByVal i As Integer) As Double
    Get
      Return m_sol.T(i)
    End Get
    Set(ByVal value As Double)
      If value <> m_sol.T(i) Then
        m_sol.T(i) = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property SolM(ByVal i As Integer) As Double
    Get
      Return m_sol.M(i)
    End Get
    Set(ByVal value As Double)
      If value <> m_sol.M(i) Then
        m_sol.M(i) = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

#End Region ' Proprietà (pubbliche)

#Region "Metodi (pubblici)"

  ''' <summary>
  ''' Appends a default ModPalo; it is not placed relative to the foundation, so EseguiControllo may
  ''' then report its X0.
  ''' </summary>
  Public Sub PalAggiungi()
    m_pal.Add(New ModPaliElas.ModPalo())
    SegnalaModifica()
    ControllaDatoInserito()
  End Sub

  ''' <summary>
  ''' May remove the last pile; EseguiControllo then reports that no piles are defined.
  ''' </summary>
  Public Sub PalElimina(ByVal i As Integer)
    m_pal.RemoveAt(i)
    SegnalaModifica()
    ControllaDatoInserito()
  End Sub

  Public Sub SolAggiungi()
    m_sol.Aggiungi(New SdcTernaSol())
    SegnalaModifica()
    ControllaDatoInserito()
  End Sub

  ''' <summary>
  ''' Keeps at least one load set: with Numero = 1 the call does nothing, not even a change signal.
  ''' </summary>
  Public Sub SolElimina(ByVal i As Integer)
    If m_sol.Numero > 1 Then
      m_sol.Elimina(i)
      SegnalaModifica()
      ControllaDatoInserito()
    End If
  End Sub

#End Region ' Metodi (pubblici)

#Region "Metodi (interni)"

  ''' <summary>
  ''' Horizontal extent of the pile heads, taken from X0 only. ElseIf is enough because xmin and
  ''' xmax both start at pile 0. With no piles both stay 0.
  ''' </summary>
  Friend Sub EstremiPaliSup(ByRef xmin As Double, ByRef xmax As Double)
    Dim i As Integer
    Dim x As Double

    xmin = 0.0
    xmax = 0.0

    If Me.PalNumero > 0 Then

      xmin = Me(0).X0
      xmax = Me(0).X0

      For i = 1 To Me.PalNumero - 1
        x = Me(i).X0
        If x < xmin Then
          xmin = x
        ElseIf x > xmax Then
          xmax = x
        End If
      Next i

    End If

  End Sub

  ''' <summary>
  ''' Delegates to ModFondazione; PoligonoFond uses the same value as the top of the outline.
  ''' </summary>
  Friend Function AltezzaFondazione() As Double
    Return m_fon.Altezza()
  End Function

  Friend Sub EstremiFondazione(ByRef xmin As Double, ByRef xmax As Double)
    m_fon.Estremi(xmin, xmax)
  End Sub

  ''' <summary>
  ''' Same scan as EstremiPaliSup, but on the lower end: X0 + Lunghezza * sin(Inclinazione), with
  ''' the angle in degrees. Example: X0 = 140, Lunghezza = 1000, Inclinazione = 30 gives 140 + 1000
  ''' * 0.5 = 640.
  ''' </summary>
  Friend Sub EstremiPaliInf(ByRef xmin As Double, ByRef xmax As Double)
    Dim i As Integer
    Dim x As Double

    xmin = 0.0
    xmax = 0.0

    If Me.PalNumero > 0 Then

      x = Me(0).X0 + Me(0).Lunghezza * Math.Sin(Me(0).Inclinazione * Math.PI / 180.0)
      xmin = x
      xmax = x

      For i = 1 To Me.PalNumero - 1
        x = Me(i).X0 + Me(i).Lunghezza * Math.Sin(Me(i).Inclinazione * Math.PI / 180.0)
        If x < xmin Then
          xmin = x
        ElseIf x > xmax Then
          xmax = x
        End If
      Next i

    End If

  End Sub

  ''' <summary>
  ''' Smallest and largest Diametro over all piles; 0 and 0 when the list is empty.
  ''' </summary>
  Friend Sub DiametroPali(ByRef dmin As Double, ByRef dmax As Double)
    Dim i As Integer

    dmin = 0.0
    dmax = 0.0

    If Me.PalNumero > 0 Then

      dmin = Me(0).Diametro
      dmax = Me(0).Diametro

      For i = 1 To Me.PalNumero - 1
        If Me(i).Diametro < dmin Then
          dmin = Me(i).Diametro
        ElseIf Me(i).Diametro > dmax Then
          dmax = Me(i).Diametro
        End If
      Next i

    End If

  End Sub

  ''' <summary>
  ''' Smallest and largest Lunghezza over all piles; 0 and 0 when the list is empty.
  ''' </summary>
  Friend Sub LunghezzaPali(ByRef lmin As Double, ByRef lmax As Double)
    Dim i As Integer

    lmin = 0.0
    lmax = 0.0

    If Me.PalNumero > 0 Then

      lmin = Me(0).Lunghezza
      lmax = Me(0).Lunghezza

      For i = 1 To Me.PalNumero - 1
        If Me(i).Lunghezza < lmin Then
          lmin = Me(i).Lunghezza
        ElseIf Me(i).Lunghezza > lmax Then
          lmax = Me(i).Lunghezza
        End If
      Next i

    End If

  End Sub

  ''' <summary>
  ''' Rectangle from height 0 up to AltezzaFondazione. The first end returned by Estremi goes into
  ''' xf1 and the second into xf0, so vertex 0 lies at the second end, at height 0, and the vertices
  ''' then go up, across and down.
  ''' </summary>
  Friend Function PoligonoFond() As G2dPoligono

    Dim xf0 As Double, xf1 As Double, h As Double

    m_fon.Estremi(xf1, xf0)
    h = m_fon.Altezza()

    Dim res As G2dPoligono = New G2dPoligono(4)

    res.Vertice(0) = New G2dPunto(xf0, 0.0)
    res.Vertice(1) = New G2dPunto(xf0, h)
    res.Vertice(2) = New G2dPunto(xf1, h)
    res.Vertice(3) = New G2dPunto(xf1, 0.0)

    Return res

  End Function

  ''' <summary>
  ''' The base of the foundation, at height 0, from its left end p0 to its right end p1.
  ''' </summary>
  Friend Sub SegmentoBaseInfFond(ByRef p0 As G2dPunto, ByRef p1 As G2dPunto)
    Dim x0 As Double, x1 As Double
    m_fon.Estremi(x0, x1)
    p0 = New G2dPunto(x0, 0.0)
    p1 = New G2dPunto(x1, 0.0)
  End Sub

  ''' <summary>
  ''' Builds a four-vertex outline around the pile axis: each axis end is widened horizontally by r
  ''' = Diametro / 2. Example: Diametro 60 with the upper end at (140, 0) gives vertices at x = 170
  ''' and 110 there. The widening is horizontal even for inclined piles.
  ''' </summary>
  Friend Function PoligonoPalo(ByVal i As Integer) As G2dPoligono

    ' determina le estremita' dell'asse del palo
    Dim p0 As G2dPunto = Nothing
    Dim p1 As G2dPunto = Nothing
    SegmentoBaseInfFond(p0, p1)
    ' determina l'asse del palo
    Dim c0 As G2dPunto = Nothing
    Dim c1 As G2dPunto = Nothing
    AssePalo(i, c0, c1)
    ' determina il raggio del palo
    Dim r As Double = 0.5 * Me.Palo(i).Diametro

    Dim xaxis As G2dPunto = Nothing

    Dim res As G2dPoligono = New G2dPoligono(4)
    If G2d.IntersecaSegmentoRetta(p0, p1, c0, New G2dVettore(c0, c1), xaxis) > 0 Then
      res.Vertice(0) = New G2dPunto(c1.x + r, c1.y)
      res.Vertice(1) = New G2dPunto(c1.x - r, c1.y)
      res.Vertice(2) = New G2dPunto(c0.x - r, c0.y)
      res.Vertice(3) = New G2dPunto(c0.x + r, c0.y)
    Else
      res.Vertice(0) = New G2dPunto(c1.x + r, c1.y)
      res.Vertice(1) = New G2dPunto(c1.x - r, c1.y)
      res.Vertice(2) = New G2dPunto(c0.x - r, c0.y)
      res.Vertice(3) = New G2dPunto(c0.x + r, c0.y)
    End If

    Return res

  End Function

  ''' <summary>
  ''' Lower end goes in p0 and upper end in p1; PoligonoPalo relies on this order for its vertex
  ''' sequence.
  ''' </summary>
  Friend Sub AssePalo(ByVal i As Integer, ByRef p0 As G2dPunto, ByRef p1 As G2dPunto)

    p0 = Me.Palo(i).PuntoInferioreAsse(0.0)
    p1 = Me.Palo(i).PuntoSuperioreAsse(0.0)

  End Sub

  ''' <summary>
  ''' Gets the four local terms of pile i from Geo.PaloElasRigidezza. Outputs are named in a
  ''' different order from the call arguments, so each ByRef maps by name, not by position.
  ''' DeltaModG is scaled by the cosine of the inclination. Example: DeltaModG 10 and Inclinazione
  ''' 60 pass 5.
  ''' </summary>
  Friend Sub MatLocPalo(ByVal i As Integer, _
                        ByRef kNv As Double, ByRef kTu As Double, _
                        ByRef kMteta As Double, ByRef kTteta As Double)

    Dim ddgt As Double

    With Me.Palo(i)

      ddgt = m_ter.DeltaModG
      ' Skipping the multiplication at 0 degrees gives the same result as multiplying by cos(0) =
      ' 1.
      If .Inclinazione <> 0 Then
        ddgt *= Math.Cos(.Inclinazione * Math.PI / 180.0)
      End If
      Geo.PaloElasRigidezza(.Diametro, .Lunghezza, .ModEl, m_ter.ModG, _
                            ddgt, m_ter.CoeffPoisson, .Incernierato, _
                            kTu, kMteta, kNv, kTteta)

    End With

  End Sub

  ''' <summary>
  ''' Coefficients that relate a pile's axial (v) and transverse (u) motion to the foundation's
  ''' three components, using the angle a and the lever arm d from the foundation's x0. Example: X0
  ''' = 140, x0 = 0, Inclinazione 0 gives vpV = 1, vpU = 0, vpTeta = 140, upV = 0, upU = 1, upTeta =
  ''' 0.
  ''' </summary>
  Friend Sub MatCongPalo(ByVal i As Integer, _
                         ByRef vpV As Double, ByRef vpU As Double, ByRef vpTeta As Double, _
                         ByRef upV As Double, ByRef upU As Double, ByRef upTeta As Double)

    Dim d As Double
    Dim a As Double, c As Double, s As Double

    d = Me.Palo(i).X0 - m_fon.x0
    a = Me.Palo(i).Inclinazione * Math.PI / 180.0
    c = Math.Cos(a)
    s = Math.Sin(a)

    ' trasforma il movimento del palo in quello della fondazione
    vpV = c
    vpU = -s
    vpTeta = d * c
    upV = s
    upU = c
    upTeta = d * s

  End Sub

  ''' <summary>
  ''' Sums each pile's contribution into a fresh 3x3 matrix, so an empty pile list yields all zeros.
  ''' Traced with the vertical-pile example of MatCongPalo: (0,0) += kNv, (1,1) += kTu, (0,2) += 140
  ''' kNv, (1,2) and (2,1) += kTteta, (2,2) += 19600 kNv + kMteta.
  ''' </summary>
  Friend Function MatGlobale() As MatMatrice

    Dim res As New MatMatrice(3, 3)
    Dim i As Integer

    Dim vpv As Double, vpu As Double, vpteta As Double, upv As Double, upu As Double, upteta As Double

    For i = 0 To PalNumero - 1

      MatCongPalo(i, vpv, vpu, vpteta, upv, upu, upteta)

      ' Declared inside the loop, but every value is overwritten by MatLocPalo for each pile, so
      ' nothing from the previous pile carries over.
      Dim kNv As Double, kTu As Double, kMteta As Double, kTteta As Double
      MatLocPalo(i, kNv, kTu, kMteta, kTteta)

      ' kTteta also serves as kTNv in the third row, so rows and columns 2 share the same coupling
      ' term.
      Dim kTNv As Double = kTteta

      ' contributo del palo alla matrice globale
      res(0, 0) += vpv ^ 2 * kNv + upv ^ 2 * kTu
      res(0, 1) += vpv * kNv * vpu + upv * kTu * upu
      res(0, 2) += vpv * kNv * vpteta + upv * kTu * upteta + upv * kTteta
      res(1, 0) += vpv * kNv * vpu + upv * kTu * upu
      res(1, 1) += vpu ^ 2 * kNv + upu ^ 2 * kTu
      res(1, 2) += vpu * kNv * vpteta + upu * kTu * upteta + upu * kTteta
      res(2, 0) += vpv * kNv * vpteta + (upteta * kTu + kTNv) * upv
      res(2, 1) += vpu * kNv * vpteta + (upteta * kTu + kTNv) * upu
      res(2, 2) += vpteta ^ 2 * kNv + (upteta * kTu + kTNv) * upteta + upteta * kTteta + kMteta

    Next

    Return res

  End Function

#End Region ' Metodi (interni)

#Region "Metodi (pubblici statici)"

  ''' <summary>
  ''' Element name with an optional prefix. Example: "p" gives "p:ModPaliElasDati", and Nothing or
  ''' "" gives the bare name.
  ''' </summary>
  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    If String.IsNullOrEmpty(ns_prefix) Then
      Return "ModPaliElasDati"
    Else
      Return ns_prefix & ":" & "ModPaliElasDati"
    End If
  End Function

#End Region ' Metodi (pubblici statici)

#Region "Implementazione dei metodi di ModDati"

  ''' <summary>
  ''' Reports each problem to the listener and goes on, so one pass can report several errors.
  ''' </summary>
  Protected Overrides Sub EseguiControllo(ByVal aee As IErrAscoltatoreEsteso)

    Dim ascdef As IErrAscoltatore = aee

    ' Only reports the problem; the loops below simply run zero times and EstremiPaliSup returns 0
    ' and 0.
    If m_pal.Count <= 0 Then
      ascdef.Errore("Non sono definiti dei pali.", Err.LivelloErrore.Normale)
    End If

    Dim i As Integer
    Dim xmax As Double, xmin As Double, xpmin As Double, xpmax As Double

    ' Each pile head must lie within the foundation ends returned by Estremi; the bounds are
    ' inclusive.
    m_fon.Estremi(xmin, xmax)

    For i = 0 To m_pal.Count - 1
      If Me(i).X0 < xmin Or Me(i).X0 > xmax Then
        aee.ErroreNumeroOltreLimiti(String.Format("Coordinata del palo {0} non valida.", i + 1), Me(i).X0, xmin, xmax, _
                                    UMisGrandezza.Lunghezza, Err.LivelloErrore.Normale)
      End If
      If Me(i).ModEl <= 0.0 Then
        aee.ErroreNumeroOltreLimiteInf(String.Format("Modulo elastico del palo {0} non valido.", i + 1), Me(i).ModEl, 0.0, _
                                       UMisGrandezza.Pressione, Err.LivelloErrore.Normale)
      End If
      If Me(i).Diametro <= 0.0 Then
        aee.ErroreNumeroOltreLimiteInf(String.Format("Diametro del palo {0} non valido.", i + 1), Me(i).Diametro, 0.0, _
                                       UMisGrandezza.Lunghezza, Err.LivelloErrore.Normale)
      End If
      If Me(i).Lunghezza <= 0.0 Then
        aee.ErroreNumeroOltreLimiteInf(String.Format("Lunghezza del palo {0} non valida.", i + 1), Me(i).Lunghezza, 0.0, _
                                       UMisGrandezza.Lunghezza, Err.LivelloErrore.Normale)
      End If
      ' Inclination is accepted from -45 to 45 degrees inclusive.
      If Me(i).Inclinazione < -45.0 Or Me(i).Inclinazione > 45.0 Then
        aee.ErroreNumeroOltreLimiti(String.Format("Inclinazione del palo {0} non valida.", i + 1), Me(i).Inclinazione, _
                                    -45.0, 45.0, UMisGrandezza.AngoloPiano, Err.LivelloErrore.Normale)
      End If
    Next

    If m_ter.ModG <= 0 Then
      aee.ErroreNumeroOltreLimiteInf("Modulo di taglio non valido.", m_ter.ModG, 0.0, UMisGrandezza.Pressione, Err.LivelloErrore.Normale)
    End If
    If m_ter.DeltaModG < 0.0 Then
      aee.ErroreNumeroOltreLimiteInf("Variazione del modulo di taglio non valida.", m_ter.DeltaModG, 0.0, UMisGrandezza.PesoDiVolume, Err.LivelloErrore.Normale)
    End If
    ' Accepted range is 0 exclusive to 0.5 inclusive.
    If m_ter.CoeffPoisson <= 0.0 Or m_ter.CoeffPoisson > 0.5 Then
      aee.ErroreNumeroOltreLimiti("Coeff. di Poisson non valido.", m_ter.CoeffPoisson, 0.0, 0.5, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
    End If

    If m_fon.Larghezza <= 0.0 Then
      aee.ErroreNumeroOltreLimiteInf("Larghezza della fondazione non valida.", m_fon.Larghezza, 0.0, UMisGrandezza.Lunghezza, Err.LivelloErrore.Normale)
    End If
    ' Second test of the pile extent, against x0 plus or minus half of Larghezza. Example: x0 = 0,
    ' Larghezza = 400 gives [-200, 200], which covers the default piles at plus or minus 140. The
    ' error is reported against m_fon.x0.
    xmin = m_fon.x0 - 0.5 * m_fon.Larghezza
    xmax = m_fon.x0 + 0.5 * m_fon.Larghezza
    EstremiPaliSup(xpmin, xpmax)
    If xpmin < xmin Or xpmax > xmax Then
      aee.ErroreNumeroInadatto(m_fon.x0, UMisGrandezza.Lunghezza, Err.LivelloErrore.Normale)
    End If

    ' Each load set with a positive Nor is reported, so only zero or negative values pass.
    For i = 0 To m_sol.Numero - 1
      If m_sol.Terna(i).Nor > 0.0 Then
        aee.ErroreNumeroOltreLimiteSup(String.Format("Sforzo normale della terna {0} non valido.", i + 1), m_sol.Terna(i).Nor, 0.0, _
                                       UMisGrandezza.Forza, Err.LivelloErrore.Normale)
      End If
    Next i

  End Sub

#End Region ' Implementazione dei metodi di ModDati

#Region "Implementazione dell'interfaccia ICloneable"

  ''' <summary>
  ''' MemberwiseClone copies the member references, so each one is replaced by its own Clone.
  ''' Otherwise the copy would share the piles, terreno, fondazione and sollecitazioni with this
  ''' object.
  ''' </summary>
  Public Overrides Function Clone() As ModDati

    Dim res As ModPaliElasDati = DirectCast(Me.MemberwiseClone(), ModPaliElasDati)

    ' deep copy dei membri dati

    res.m_pal = New List(Of ModPaliElas.ModPalo)(PalNumero)
    For i As Integer = 0 To PalNumero - 1
      res.m_pal.Add(Me(i).Clone())
    Next i

    res.m_ter = Me.m_ter.Clone()
    res.m_fon = Me.m_fon.Clone()
    res.m_sol = Me.m_sol.Clone()

    Return res

  End Function

#End Region ' Implementazione dell'interfaccia ICloneable

#Region "Implementazione dell'interfaccia IConvertibileXml"

  ''' <summary>
  ''' Writes the attribute versione first and np second, because ConvertiDerivataDaXml reads them by
  ''' position. Then come the fields of the base class and the members in fixed order.
  ''' </summary>
  Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String, ByVal c As Campi)

    ' elemento iniziale
    wrt.WriteStartElement("ModPaliElasDati", ns_uri)
    ' attributo versione
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    ' attributo np
    wrt.WriteAttributeString("np", ns_uri, XmlConvert.ToString(m_pal.Count))
    ' salva la superclasse
    c.ConvertiInXml(wrt, ns_uri)
    ' salva i pali
    For i As Integer = 0 To m_pal.Count - 1
      Me(i).ConvertiInXml(wrt, ns_uri)
    Next i
    ' salva il terreno
    m_ter.ConvertiInXml(wrt, ns_uri)
    ' salva la fondazione
    m_fon.ConvertiInXml(wrt, ns_uri)
    ' salva le sollecitazioni
    m_sol.ConvertiInXml(wrt, ns_uri)
    ' elemento finale
    wrt.WriteEndElement()

  End Sub

  ''' <summary>
  ''' Reads in the same order as ConvertiDerivataInXml. Before each member, non-element nodes are
  ''' skipped. If the depth falls back to d, the element has ended, and the members not yet read
  ''' keep their previous values.
  ''' </summary>
  Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String, ByVal c As Campi)

    ' legge l'elemento iniziale
    If rdr.NodeType <> XmlNodeType.Element OrElse _
       rdr.LocalName <> "ModPaliElasDati" Then
      Throw New ErrXmlConvNomeElementoException("ModPaliElasDati", rdr.LocalName)
    End If
    ' legge e controlla la versione
    If Not rdr.MoveToFirstAttribute OrElse _
       rdr.LocalName <> "versione" Then
      Throw New ErrXmlConvAttributoMancanteException("ModPaliElasDati", "versione")
    End If
    If rdr.Value <> "1.0" Then
      Throw New ErrXmlConvVersioneException("ModPaliElasDati", rdr.Value)
    End If
    ' legge il numpali
    If Not rdr.MoveToNextAttribute OrElse _
       rdr.LocalName <> "np" Then
      Throw New ErrXmlConvAttributoMancanteException("ModPaliElasDati", "np")
    End If
    ' np sets how many pile elements are read. XmlConvert throws on a non-integer value.
    Dim np As Integer = XmlConvert.ToInt32(rdr.Value)
    ' posizionamento
    rdr.MoveToElement()
    Dim d As Integer = rdr.Depth
    rdr.Read()
    If rdr.Depth <= d Then Exit Sub
    ' legge la superclasse
    Do While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= d Then Exit Sub
    Loop
    c.ConvertiDaXml(rdr, ns_uri)
    ' legge i pali
    m_pal.Clear()
    m_pal.Capacity = np
    For i As Integer = 0 To np - 1
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= d Then Exit Sub
      Loop
      Dim pal As New ModPaliElas.ModPalo
      pal.ConvertiDaXml(rdr, ns_uri)
      m_pal.Add(pal)
    Next i
    ' legge il terreno
    Do While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= d Then Exit Sub
    Loop
    m_ter.ConvertiDaXml(rdr, ns_uri)
    ' legge la fondazione
    Do While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= d Then Exit Sub
    Loop
    m_fon.ConvertiDaXml(rdr, ns_uri)
    ' legge le sollecitazioni
    Do While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= d Then Exit Sub
    Loop
    m_sol.ConvertiDaXml(rdr, ns_uri)
    ' posizionamento sull'elemento finale
    XmlConv.XmlEsciDaElemento(rdr, d)

  End Sub

#End Region ' Implementazione dell'interfaccia IConvertibileXml

#Region "Implementazione dell'interfaccia IEquatable"

  ''' <summary>
  ''' Compares the base class first, then the piles by position and count, then terreno, fondazione
  ''' and sollecitazioni through Object.Equals, so two null members count as equal.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If Not MyBase.Equals(obj) Then Return False
    If obj Is Nothing Then Return False
    If Not TypeOf obj Is ModPaliElasDati Then Return False
    With CType(obj, ModPaliElasDati)

      If m_pal.Count <> .m_pal.Count Then Return False
      For i As Integer = 0 To m_pal.Count - 1
        If Not Object.Equals(Me(i), .Palo(i)) Then Return False
      Next i
      If Not Object.Equals(m_ter, .m_ter) Then Return False
      If Not Object.Equals(m_fon, .m_fon) Then Return False
      If Not Object.Equals(m_sol, .m_sol) Then Return False

    End With

    Return True

  End Function

#End Region ' Implementazione dell'interfaccia IEquatable

End Class
