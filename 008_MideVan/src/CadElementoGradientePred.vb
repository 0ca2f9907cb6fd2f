#Region " Gradienti "

' <summary>
' Classe elemento predeterminato gradiente quadrilatero
' </summary>
<Serializable()> _
Friend NotInheritable Class CadEleGradienteQuad
	Inherits CadElementoPred

	' dati privati
	Private m_qua As G2dQuadrilatero	' quadrilatero
	''' <summary>
	''' Declared with upper bound 3, so the array holds four colors, one per vertex in the order p0
	''' to p3. Color i goes with vertex i when m_qua.Vertici and m_col are passed together to
	''' DisegnaGradienteQuad.
	''' </summary>
	Private m_col(3) As Color ' colori
	''' <summary>
	''' Index of the image style that CadInsStili.StileImmagine resolves when drawing and measuring.
	''' It starts at 0 and can be read or changed only through Stile with the Immagine style type.
	''' </summary>
	Private m_sim As Integer 			' simbolo immagine

	' costruttore
	' <param name="info">Stringa informazione utente</param>
	Friend Sub New(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal p2 As G2dPunto, ByVal p3 As G2dPunto, ByVal col0 As Color, ByVal col1 As Color, ByVal col2 As Color, ByVal col3 As Color, ByVal info As String)
		MyBase.New(info)
		' assegna i dati
		m_qua = New G2dQuadrilatero(p0, p1, p2, p3)
		' The pairing is positional: col0 belongs to p0, col1 to p1, and so on. Reordering either
		' set of arguments changes which corner each color is attached to.
		m_col(0) = col0
		m_col(1) = col1
		m_col(2) = col2
		m_col(3) = col3
		' assegna eventuali altri dati
		m_sim = 0
	End Sub

	''' <summary>
	''' Only indices 0 to 3 of both arrays are read, and extra entries are ignored. A shorter array
	''' raises IndexOutOfRangeException while the arguments are evaluated, before the base
	''' constructor runs.
	''' </summary>
	Friend Sub New(ByVal pg() As G2dPunto, ByVal cg() As Color, ByVal info As String)
		Me.New(pg(0), pg(1), pg(2), pg(3), cg(0), cg(1), cg(2), cg(3), info)
	End Sub

	' costruttore di copia
	' <param name="e">Elemento da copiare</param>
	Friend Sub New(ByVal e As CadEleGradienteQuad)
		MyBase.New(e)
		' assegna eventuali altri dati
		m_qua = e.m_qua.Clone
		' Array.Clone returns Object, so DirectCast is needed. Color is a structure, so the copy
		' gets its own four values, and changing a color on one element never shows on the other.
		m_col = DirectCast(e.m_col.Clone, Color())
		m_sim = e.m_sim
	End Sub

	' nome dell'elemento
	Public Overrides ReadOnly Property Nome() As String
		Get
			Return "GradienteQuad"
		End Get
	End Property

	' caratteristiche

	' Restituisce True se l'elemento e' delimitato
	Default Public Overrides ReadOnly Property HaLimiti(ByVal fog As Boolean) As Boolean
		Get
			' A quadrilateral always has a finite extent, so the answer is True whatever the fog
			' flag says.
			Return True
		End Get
	End Property

	' stile
	Friend Overloads Overrides Property Stile(ByVal ts As CadStile.TipologiaStile) As Integer
		Get
			' This element holds only the Immagine style type. Any other type reads as -1, and the
			' setter below ignores writes to it without raising an error.
			Select Case ts
				Case CadStile.TipologiaStile.Immagine
					Return m_sim
				Case Else
					Return -1
			End Select
		End Get
		Set(ByVal Value As Integer)
			Select Case ts
				Case CadStile.TipologiaStile.Immagine
					m_sim = Value
				Case Else
			End Select
		End Set
	End Property

	' caratteristiche dei punti
	' punti di controllo (numero)
	Public Overrides ReadOnly Property PcNum() As Integer
		Get
			' There are four control points, one per vertex, matching the indices 0 to 3 that
			' PcVal and PcImposta accept.
			Return 4
		End Get
	End Property
	' punto di controllo
	Public Overrides ReadOnly Property PcVal(ByVal i As Integer) As G2dPunto
		Get
			' Control point i is vertex i of m_qua in the element's own frame. Any index outside 0
			' to 3 throws ErrIndiceInadattoException rather than returning a default.
			Select Case i
				Case 0
					Return m_qua(0)
				Case 1
					Return m_qua(1)
				Case 2
					Return m_qua(2)
				Case 3
					Return m_qua(3)
				Case Else
					Throw New ErrIndiceInadattoException(i)
			End Select
		End Get
	End Property

	' punti medi (numero)
	Public Overrides ReadOnly Property PmNum() As Integer
		Get
			Return 4
		End Get
	End Property
	' punto medio
	Public Overrides ReadOnly Property PmVal(ByVal i As Integer) As G2dPunto
		Get
			' Midpoint i lies on the edge from vertex i to vertex i+1, and index 3 wraps back to
			' vertex 0 to close the outline. Each call works from the current vertices, so the
			' result follows any edit made through PcImposta.
			Select Case i
				Case 0
					Return G2d.PuntoMedio(m_qua(0), m_qua(1), 0.5)
				Case 1
					Return G2d.PuntoMedio(m_qua(1), m_qua(2), 0.5)
				Case 2
					Return G2d.PuntoMedio(m_qua(2), m_qua(3), 0.5)
				Case 3
					Return G2d.PuntoMedio(m_qua(3), m_qua(0), 0.5)
				Case Else
					Throw New ErrIndiceInadattoException(i)
			End Select
		End Get
	End Property

	' punto di controllo per traslazione
	Public Overrides ReadOnly Property PtTraAttivo() As Boolean
		Get
			' Both the translation handle and the rotation handle are enabled for this shape,
			' unlike the triangular mesh element.
			Return True
		End Get
	End Property

	' punto di controllo per rotazione
	Public Overrides ReadOnly Property PtRotAttivo() As Boolean
		Get
			Return True
		End Get
	End Property

	' accesso ai punti di controllo
	Public Overrides Function PcImposta(ByVal i As Integer, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean
		' assegna il punto in base all'indice
		Select Case i
			' The new point replaces the vertex directly in the element's own frame. pdef is not
			' used, and every accepted index returns True.
			Case 0
				m_qua(0) = pc
			Case 1
				m_qua(1) = pc
			Case 2
				m_qua(2) = pc
			Case 3
				m_qua(3) = pc
			Case Else
				Throw New ErrIndiceInadattoException(i)
		End Select
		Return True
	End Function

	' limiti
	Public Overrides Function Limiti() As G2dRett
		' Gives the bounds of the stored vertices only, with no transform and no image style; the
		' overload below gives the box that takes both into account.
		Return m_qua.Limiti()
	End Function

	Public Overrides Function Limiti(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dRett
		' Passes the untransformed quadrilateral, tr_rf and the image style selected by m_sim to
		' Cad.LimitiGradienteQuad, so the box can differ from the bare vertex bounds returned
		' above.
		Return Cad.LimitiGradienteQuad(dis, m_qua, tr_rf, ist.StileImmagine(m_sim))
	End Function

	' intersezione
	Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
		' riferisce elemento a RF
		Dim qua As G2dQuadrilatero = m_qua.Clone
		' The transform is applied to a clone, so the test runs in the reference frame while m_qua
		' stays in the element's frame. Transforming m_qua itself would move the element on every
		' hit test.
		qua.Trasforma(tr_rf)
		Return qua.Interseca(p0, p1)
	End Function
	''' <summary>
	''' Same reference-frame test as above, but the intersection points go into ip and the count
	''' comes back from G2dQuadrilatero.Interseca.
	''' </summary>
	Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer
		' riferisce elemento a RF
		Dim qua As G2dQuadrilatero = m_qua.Clone
		qua.Trasforma(tr_rf)
		Return qua.Interseca(p0, p1, ip)
	End Function

	''' <summary>
	''' Here the other party is a generic line, tested against the quadrilateral after it has been
	''' moved into the reference frame.
	''' </summary>
	Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
		' riferisce elemento a RF
		Dim qua As G2dQuadrilatero = m_qua.Clone
		qua.Trasforma(tr_rf)
		Return qua.Interseca(lin)
	End Function
	Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer
		' riferisce elemento a RF
		Dim qua As G2dQuadrilatero = m_qua.Clone
		qua.Trasforma(tr_rf)
		Return qua.Interseca(lin, ip)
	End Function

	''' <summary>
	''' Dispatches to the other element, handing it this shape already in the reference frame. tr_rf
	''' and ist are passed on unchanged.
	''' </summary>
	Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
		' riferisce elemento a RF
		Dim qua As G2dQuadrilatero = m_qua.Clone
		qua.Trasforma(tr_rf)
		Return ele.Interseca(qua, dis, tr_rf, ist)
	End Function
	Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer
		' riferisce elemento a RF
		Dim qua As G2dQuadrilatero = m_qua.Clone
		qua.Trasforma(tr_rf)
		Return ele.Interseca(qua, ip, dis, tr_rf, ist)
	End Function

	''' <summary>
	''' With no transform, the test uses m_qua in its own frame, so lin has to be expressed in that
	''' same frame.
	''' </summary>
	Public Overrides Function Interseca(ByVal lin As IG2dLinea) As Boolean
		Return m_qua.Interseca(lin)
	End Function
	Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Integer
		Return m_qua.Interseca(lin, ip)
	End Function

	''' <summary>
	''' The other element tests itself against the untransformed m_qua. This differs from the
	''' overloads above that take tr_rf.
	''' </summary>
	Public Overrides Function Interseca(ByVal ele As CadElemento) As Boolean
		Return ele.Interseca(m_qua)
	End Function
	Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti) As Integer
		Return ele.Interseca(m_qua, ip)
	End Function

	' distanza da punto
	Public Overrides Function Distanza(ByVal p0 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Double
		' riferisce elemento a RF
		Dim qua As G2dQuadrilatero = m_qua.Clone
		' p0 is measured against the transformed clone, so it is taken as a point in the reference
		' frame.
		qua.Trasforma(tr_rf)
		Return qua.Distanza(p0)
	End Function

	' punto piu' vicino (il vertice piu' vicino alla retta data)
	Public Overrides Function PuntoVicino(ByVal pf As G2dPunto, ByVal vf As G2dVettore, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dPunto
		' riferisce elemento a RF
		Dim dmin As Double
		' Each vertex is moved into the reference frame before comparison, so the result is a
		' transformed vertex, not a stored one. The test is strict, so ties keep the earlier
		' vertex: with values 4, 1, 1, 9 for vertices 0 to 3, vertex 1 is returned.
		Dim pp As G2dPunto = tr_rf.Trasforma(m_qua(0))
		dmin = G2d.DistanzaPuntoRetta2(pp, pf, vf)
		For i As Integer = 1 To 3
			Dim p1 As G2dPunto = tr_rf.Trasforma(m_qua(i))
			Dim dtmp As Double = G2d.DistanzaPuntoRetta2(p1, pf, vf)
			If dtmp < dmin Then
				dmin = dtmp
				pp = p1
			End If
		Next i
		Return pp
	End Function

	' proiezione su elemento
	Public Overrides Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean
		' Works on m_qua in its own frame. The projected point is written to ppr, and the Boolean
		' success comes straight from G2dQuadrilatero.Proietta.
		Return m_qua.Proietta(p, ppr)
	End Function

	' si veda Elemento.Trasforma
	Public Overrides Sub Trasforma(ByVal tr As G2dTrasf)
		' Unlike the query methods, which transform clones, this changes the stored vertices
		' permanently.
		m_qua.Trasforma(tr)
	End Sub

	' Disegna l'elemento
	Protected Overrides Sub DisegnaElemento(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili, ByVal opzd As Cad.OpzDisegno)
		' Hands the vertices, their per-vertex colors, both transforms, the element color
		' Me.Colore and the resolved image style to the shared helper, which does all the
		' rendering.
		Cad.DisegnaGradienteQuad(dis, m_qua.Vertici, m_col, tr_rf, tr_fd, Me.Colore, ist.StileImmagine(m_sim), opzd)
	End Sub

	' Clonazione
	Public Overrides Function Clone() As CadElemento
		' Goes through the copy constructor, so the clone gets its own geometry and color array.
		Return New CadEleGradienteQuad(Me)
	End Function

	' confronta ogni elemento dell'elemento
	Public Overrides Function Equals(ByVal obj As Object) As Boolean
		' test di base sull'uguaglianza
		If Not MyBase.Equals(obj) Then Return False
		If obj Is Nothing Then Return False
		' tipo
		If Not TypeOf (obj) Is CadEleGradienteQuad Then Return False
		Dim ele As CadEleGradienteQuad = DirectCast(obj, CadEleGradienteQuad)
		' sim
		If m_sim <> ele.m_sim Then Return False
		' qua
		If Not Object.Equals(m_qua, ele.m_qua) Then Return False
		' col
		If m_col(0).ToArgb <> ele.m_col(0).ToArgb Then Return False
		' Colors are compared by their ARGB value rather than with Color.Equals, which also
		' compares name and known-color state. So Color.Red and Color.FromArgb with the same value
		' count as equal here.
		If m_col(1).ToArgb <> ele.m_col(1).ToArgb Then Return False
		If m_col(2).ToArgb <> ele.m_col(2).ToArgb Then Return False
		If m_col(3).ToArgb <> ele.m_col(3).ToArgb Then Return False
		' uguali
		Return True
	End Function

End Class

' <summary>
' Classe elemento predeterminato gradiente triangolare
' </summary>
<Serializable()> _
Friend NotInheritable Class CadEleGradienteTri
	Inherits CadElementoPred

	' dati privati
	Private m_tri As G2dTriangolo	' triangolo
	''' <summary>
	''' Declared with upper bound 2, so the array holds three colors, one per vertex of m_tri, in
	''' the order p0 to p2.
	''' </summary>
	Private m_col(2) As Color ' colori
	Private m_sim As Integer 			' simbolo immagine

	' costruttore
	' <param name="info">Stringa informazione utente</param>
	Friend Sub New(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal p2 As G2dPunto, ByVal col0 As Color, ByVal col1 As Color, ByVal col2 As Color, ByVal info As String)
		MyBase.New(info)
		' assegna i dati
		m_tri = New G2dTriangolo(p0, p1, p2)
		m_col(0) = col0
		m_col(1) = col1
		m_col(2) = col2
		' assegna eventuali altri dati
		m_sim = 0
	End Sub

	''' <summary>
	''' Only indices 0 to 2 of both arrays are read, and extra entries are ignored. A shorter array
	''' throws before the base constructor runs.
	''' </summary>
	Friend Sub New(ByVal pg() As G2dPunto, ByVal cg() As Color, ByVal info As String)
		Me.New(pg(0), pg(1), pg(2), cg(0), cg(1), cg(2), info)
	End Sub

	' costruttore di copia
	' <param name="e">Elemento da copiare</param>
	Friend Sub New(ByVal e As CadEleGradienteTri)
		MyBase.New(e)
		' assegna eventuali altri dati
		m_tri = e.m_tri.Clone
		' An independent copy of the three color values, as in the quadrilateral class.
		m_col = DirectCast(e.m_col.Clone, Color())
		m_sim = e.m_sim
	End Sub

	' nome dell'elemento
	Public Overrides ReadOnly Property Nome() As String
		Get
			Return "GradienteTri"
		End Get
	End Property

	' caratteristiche

	' Restituisce True se l'elemento e' delimitato
	Default Public Overrides ReadOnly Property HaLimiti(ByVal fog As Boolean) As Boolean
		Get
			Return True
		End Get
	End Property

	' stile
	Friend Overloads Overrides Property Stile(ByVal ts As CadStile.TipologiaStile) As Integer
		Get
			' Only the Immagine style type applies to this element; every other type reads as -1,
			' and writes to it are ignored.
			Select Case ts
				Case CadStile.TipologiaStile.Immagine
					Return m_sim
				Case Else
					Return -1
			End Select
		End Get
		Set(ByVal Value As Integer)
			Select Case ts
				Case CadStile.TipologiaStile.Immagine
					m_sim = Value
				Case Else
			End Select
		End Set
	End Property

	' caratteristiche dei punti
	' punti di controllo (numero)
	Public Overrides ReadOnly Property PcNum() As Integer
		Get
			' There are three control points, one per vertex. Indices 0 to 2 are valid and any
			' other index throws.
			Return 3
		End Get
	End Property
	' punto di controllo
	Public Overrides ReadOnly Property PcVal(ByVal i As Integer) As G2dPunto
		Get
			Select Case i
				Case 0
					Return m_tri(0)
				Case 1
					Return m_tri(1)
				Case 2
					Return m_tri(2)
				Case Else
					Throw New ErrIndiceInadattoException(i)
			End Select
		End Get
	End Property

	' punti medi (numero)
	Public Overrides ReadOnly Property PmNum() As Integer
		Get
			Return 3
		End Get
	End Property
	' punto medio
	Public Overrides ReadOnly Property PmVal(ByVal i As Integer) As G2dPunto
		Get
			' Midpoint i lies on the edge from vertex i to vertex i+1, and index 2 wraps back to
			' vertex 0.
			Select Case i
				Case 0
					Return G2d.PuntoMedio(m_tri(0), m_tri(1), 0.5)
				Case 1
					Return G2d.PuntoMedio(m_tri(1), m_tri(2), 0.5)
				Case 2
					Return G2d.PuntoMedio(m_tri(2), m_tri(0), 0.5)
				Case Else
					Throw New ErrIndiceInadattoException(i)
			End Select
		End Get
	End Property

	' punto di controllo per traslazione
	Public Overrides ReadOnly Property PtTraAttivo() As Boolean
		Get
			Return True
		End Get
	End Property

	' punto di controllo per rotazione
	Public Overrides ReadOnly Property PtRotAttivo() As Boolean
		Get
			Return True
		End Get
	End Property

	' accesso ai punti di controllo
	Public Overrides Function PcImposta(ByVal i As Integer, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean
		' assegna il punto in base all'indice
		Select Case i
			Case 0
				' The vertex is replaced in place in the element's own frame. pdef is ignored, and
				' any valid index returns True.
				m_tri(0) = pc
			Case 1
				m_tri(1) = pc
			Case 2
				m_tri(2) = pc
			Case Else
				Throw New ErrIndiceInadattoException(i)
		End Select
		Return True
	End Function

	' limiti
	Public Overrides Function Limiti() As G2dRett
		Return m_tri.Limiti()
	End Function

	Public Overrides Function Limiti(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dRett
		' Frame-aware and style-aware bounds, worked out by Cad.LimitiGradienteTri from the
		' untransformed triangle, tr_rf and the image style.
		Return Cad.LimitiGradienteTri(dis, m_tri, tr_rf, ist.StileImmagine(m_sim))
	End Function

	' intersezione
	Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
		' riferisce elemento a RF
		Dim tri As G2dTriangolo = m_tri.Clone
		' The clone is transformed so the stored triangle stays in its own frame; the same pattern
		' holds for each overload below that takes tr_rf.
		tri.Trasforma(tr_rf)
		Return tri.Interseca(p0, p1)
	End Function
	Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer
		' riferisce elemento a RF
		Dim tri As G2dTriangolo = m_tri.Clone
		tri.Trasforma(tr_rf)
		Return tri.Interseca(p0, p1, ip)
	End Function

	Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
		' riferisce elemento a RF
		Dim tri As G2dTriangolo = m_tri.Clone
		tri.Trasforma(tr_rf)
		Return tri.Interseca(lin)
	End Function
	Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer
		' riferisce elemento a RF
		Dim tri As G2dTriangolo = m_tri.Clone
		tri.Trasforma(tr_rf)
		Return tri.Interseca(lin, ip)
	End Function

	Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
		' riferisce elemento a RF
		Dim tri As G2dTriangolo = m_tri.Clone
		tri.Trasforma(tr_rf)
		' The other element receives this triangle already in the reference frame, together with
		' the unchanged tr_rf and ist.
		Return ele.Interseca(tri, dis, tr_rf, ist)
	End Function
	Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer
		' riferisce elemento a RF
		Dim tri As G2dTriangolo = m_tri.Clone
		tri.Trasforma(tr_rf)
		Return ele.Interseca(tri, ip, dis, tr_rf, ist)
	End Function

	''' <summary>
	''' Without a transform, lin is tested against m_tri in the element's own frame.
	''' </summary>
	Public Overrides Function Interseca(ByVal lin As IG2dLinea) As Boolean
		Return m_tri.Interseca(lin)
	End Function
	Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Integer
		Return m_tri.Interseca(lin, ip)
	End Function

	Public Overrides Function Interseca(ByVal ele As CadElemento) As Boolean
		Return ele.Interseca(m_tri)
	End Function
	Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti) As Integer
		Return ele.Interseca(m_tri, ip)
	End Function

	' distanza da punto
	Public Overrides Function Distanza(ByVal p0 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Double
		' riferisce elemento a RF
		Dim tri As G2dTriangolo = m_tri.Clone
		' p0 is taken in the reference frame, because the distance is measured to the transformed
		' clone.
		tri.Trasforma(tr_rf)
		Return tri.Distanza(p0)
	End Function

	' punto piu' vicino (il vertice piu' vicino alla retta data)
	Public Overrides Function PuntoVicino(ByVal pf As G2dPunto, ByVal vf As G2dVettore, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dPunto
		' riferisce elemento a RF
		Dim dmin As Double
		' Vertex 0 seeds dmin, so the loop only needs to run over 1 To 2. The strict comparison
		' keeps the lower-indexed vertex on a tie.
		Dim pp As G2dPunto = tr_rf.Trasforma(m_tri(0))
		dmin = G2d.DistanzaPuntoRetta2(pp, pf, vf)
		For i As Integer = 1 To 2
			Dim p1 As G2dPunto = tr_rf.Trasforma(m_tri(i))
			Dim dtmp As Double = G2d.DistanzaPuntoRetta2(p1, pf, vf)
			If dtmp < dmin Then
				dmin = dtmp
				pp = p1
			End If
		Next i
		Return pp
	End Function

	' proiezione su elemento
	Public Overrides Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean
		Return m_tri.Proietta(p, ppr)
	End Function

	' si veda Elemento.Trasforma
	Public Overrides Sub Trasforma(ByVal tr As G2dTrasf)
		' Moves the stored vertices permanently; the colors are untouched.
		m_tri.Trasforma(tr)
	End Sub

	' Disegna l'elemento
	Protected Overrides Sub DisegnaElemento(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili, ByVal opzd As Cad.OpzDisegno)
		' Draws through the shared helper with the per-vertex colors, both transforms, Me.Colore
		' and the image style selected by m_sim.
		Cad.DisegnaGradienteTri(dis, m_tri.Vertici, m_col, tr_rf, tr_fd, Me.Colore, ist.StileImmagine(m_sim), opzd)
	End Sub

	' Clonazione
	Public Overrides Function Clone() As CadElemento
		Return New CadEleGradienteTri(Me)
	End Function

	' confronta ogni elemento dell'elemento
	Public Overrides Function Equals(ByVal obj As Object) As Boolean
		' test di base sull'uguaglianza
		If Not MyBase.Equals(obj) Then Return False
		If obj Is Nothing Then Return False
		' tipo
		If Not TypeOf (obj) Is CadEleGradienteTri Then Return False
		Dim ele As CadEleGradienteTri = DirectCast(obj, CadEleGradienteTri)
		' sim
		If m_sim <> ele.m_sim Then Return False
		' tri
		If Not Object.Equals(m_tri, ele.m_tri) Then Return False
		' col
		If m_col(0).ToArgb <> ele.m_col(0).ToArgb Then Return False
		' Colors are compared by ARGB value, so colors that differ only in name still count as
		' equal.
		If m_col(1).ToArgb <> ele.m_col(1).ToArgb Then Return False
		If m_col(2).ToArgb <> ele.m_col(2).ToArgb Then Return False
		' uguali
		Return True
	End Function

End Class

#End Region

#Region " Maglia "

' <summary>
' Classe elemento predeterminato maglia triangolare
' </summary>
<Serializable()> _
Friend NotInheritable Class CadEleMagliaTri
	Inherits CadElementoPred

	' dati privati
	Private m_p As G2dInsPunti	' array punti
	''' <summary>
	''' Stored as given and passed unchanged, together with m_p, to DisegnaMagliaTri and
	''' EsportaMagliaTri.
	''' </summary>
	Private m_i() As Integer		' array indici
	Private m_ct() As Color		' array colori tratto
	Private m_cv() As Double		' array colori valore
	''' <summary>
	''' Index of the mesh style, resolved through CadInsStili.StileMaglia for bounds, drawing and
	''' export.
	''' </summary>
	Private m_sma As Integer		' simbolo maglia

	' costruttore
	' <param name="p">Array punti</param>
	' <param name="i">Array indici</param>
	' <param name="ct">Array colori tratto</param>
	' <param name="cv">Array colori valore</param>
	' <param name="info">Stringa informazione utente</param>
	Friend Sub New(ByVal p() As G2dPunto, ByVal i() As Integer, ByVal ct() As Color, ByVal cv() As Double, ByVal info As String)
		MyBase.New(info)
		' assegna i dati
		m_p = New G2dInsPunti(p)
		' The three arrays are kept by reference, so the caller's array objects become this
		' element's state. Only the copy constructor below makes independent arrays.
		m_i = i
		m_ct = ct
		m_cv = cv
		' assegna eventuali altri dati
		m_sma = 0
	End Sub
	' costruttore di copia
	' <param name="e">Elemento da copiare</param>
	Friend Sub New(ByVal e As CadEleMagliaTri)
		MyBase.New(e)
		' assegna eventuali altri dati
		m_p = e.m_p.Clone
		' Each array is cloned with Array.Clone, and DirectCast brings the Object result back to
		' its typed array. Integer, Color and Double are value types, so the copy shares no
		' elements with the source.
		m_i = DirectCast(e.m_i.Clone, Integer())
		m_ct = DirectCast(e.m_ct.Clone, Color())
		m_cv = DirectCast(e.m_cv.Clone, Double())
		m_sma = e.m_sma
	End Sub

	' nome dell'elemento
	Public Overrides ReadOnly Property Nome() As String
		Get
			Return "MagliaTri"
		End Get
	End Property

	' caratteristiche

	' Restituisce True se l'elemento e' delimitato
	Default Public Overrides ReadOnly Property HaLimiti(ByVal fog As Boolean) As Boolean
		Get
			Return True
		End Get
	End Property

	' stile
	Friend Overloads Overrides Property Stile(ByVal ts As CadStile.TipologiaStile) As Integer
		Get
			Select Case ts
				' Only the Maglia style type is held here. Any other type reads as -1 and is
				' ignored by the setter.
				Case CadStile.TipologiaStile.Maglia
					Return m_sma
				Case Else
					Return -1
			End Select
		End Get
		Set(ByVal Value As Integer)
			Select Case ts
				Case CadStile.TipologiaStile.Maglia
					m_sma = Value
				Case Else
			End Select
		End Set
	End Property

	' caratteristiche dei punti
	' punti di controllo (numero)
	Public Overrides ReadOnly Property PcNum() As Integer
		Get
			' Every point of m_p is a control point, so the count follows the size of the point
			' set.
			Return m_p.Numero
		End Get
	End Property
	' punto di controllo
	Public Overrides ReadOnly Property PcVal(ByVal i As Integer) As G2dPunto
		Get
			' The index goes straight to m_p, with no range handling in this class.
			Return m_p(i)
		End Get
	End Property

	' punti medi (numero)
	Public Overrides ReadOnly Property PmNum() As Integer
		Get
			' No midpoints are reported, so PmVal returns G2dPunto.Zero for any index.
			Return 0
		End Get
	End Property
	' punto medio
	Public Overrides ReadOnly Property PmVal(ByVal i As Integer) As G2dPunto
		Get
			Return G2dPunto.Zero
		End Get
	End Property

	' punto di controllo per traslazione
	Public Overrides ReadOnly Property PtTraAttivo() As Boolean
		Get
			' Neither the translation handle nor the rotation handle is enabled for the mesh.
			Return False
		End Get
	End Property

	' punto di controllo per rotazione
	Public Overrides ReadOnly Property PtRotAttivo() As Boolean
		Get
			Return False
		End Get
	End Property

	' accesso ai punti di controllo
	Public Overrides Function PcImposta(ByVal i As Integer, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean
		' Replaces one point of m_p, and both drawing and export read that point. pdef is not
		' used, and the method returns True.
		m_p(i) = pc
		Return True
	End Function

	' limiti
	Public Overrides Function Limiti() As G2dRett
		' Gives the bounds of the points in the element's own frame, without a transform or the
		' mesh style.
		Return m_p.Limiti
	End Function

	Public Overrides Function Limiti(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dRett
		' Bounds that take the frame and style into account, from Cad.LimitiMagliaTri with the
		' points, tr_rf and the mesh style.
		Return Cad.LimitiMagliaTri(dis, m_p, tr_rf, ist.StileMaglia(m_sma))
	End Function

	' intersezione
	Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
		Return False
	End Function
	Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer
		Return 0
	End Function

	Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
		Return False
	End Function
	Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer
		Return 0
	End Function

	Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean
		Return False
	End Function
	Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer
		Return 0
	End Function

	Public Overrides Function Interseca(ByVal lin As IG2dLinea) As Boolean
		Return False
	End Function
	Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Integer
		Return 0
	End Function

	Public Overrides Function Interseca(ByVal ele As CadElemento) As Boolean
		Return False
	End Function
	Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti) As Integer
		Return 0
	End Function

	' distanza da punto
	Public Overrides Function Distanza(ByVal p0 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Double
		Return 0.0
	End Function

	' punto piu' vicino
	Public Overrides Function PuntoVicino(ByVal pf As G2dPunto, ByVal vf As G2dVettore, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dPunto
		Return G2dPunto.Zero
	End Function

	' proiezione su elemento
	Public Overrides Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean
		Return False
	End Function

	' si veda Elemento.Trasforma
	Public Overrides Sub Trasforma(ByVal tr As G2dTrasf)
		' Only the points are transformed; the index, color and value arrays are left as they are.
		m_p.Trasforma(tr)
	End Sub

	' Disegna elemento
	Protected Overrides Sub DisegnaElemento(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili, ByVal opzd As Cad.OpzDisegno)
		' Passes the points, indices, stroke colors, values, both transforms, Me.Colore and the
		' mesh style to the shared drawing helper.
		Cad.DisegnaMagliaTri(dis, m_p, m_i, m_ct, m_cv, tr_rf, tr_fd, Me.Colore, ist.StileMaglia(m_sma), opzd)
	End Sub

	' si veda Elemento.Esporta
	Public Overrides Sub Esporta(ByVal sc As ICadDxfDisegno, ByVal opz As Cad.OpzEsportaDxf, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili)
		' The base export runs first. The mesh itself is then written by EsportaMagliaTri with the
		' same arrays and mesh style used for drawing, plus tr_rf.
		MyBase.Esporta(sc, opz, tr_rf, ist)
		' esporta elemento
		Cad.EsportaMagliaTri(sc, m_p, m_i, m_ct, m_cv, tr_rf, Me.Colore, ist.StileMaglia(m_sma))
	End Sub

	' Clonazione
	Public Overrides Function Clone() As CadElemento
		' The clone goes through the copy constructor, so it gets its own points and arrays.
		Return New CadEleMagliaTri(Me)
	End Function

	' confronta ogni elemento dell'elemento
	Public Overrides Function Equals(ByVal obj As Object) As Boolean
		' test di base sull'uguaglianza
		If Not MyBase.Equals(obj) Then Return False
		If obj Is Nothing Then Return False
		' tipo
		If Not TypeOf (obj) Is CadEleMagliaTri Then Return False
		' After the cast, the arrays are compared element by element with SequenceEqual, so their
		' lengths and order must match. Stroke colors are first projected to ARGB integers, so two
		' colors that differ only in name still compare as equal.
		Dim ele As CadEleMagliaTri = DirectCast(obj, CadEleMagliaTri)
		' sma
		If m_sma <> ele.m_sma Then Return False
		' p
		If Not Object.Equals(m_p, ele.m_p) Then Return False
		' i
		If Not m_i.SequenceEqual(ele.m_i) Then Return False
		' ct
		If Not m_ct.Select(Function(c) c.ToArgb).SequenceEqual(ele.m_ct.Select(Function(c) c.ToArgb)) Then Return False
		' cv
		If Not m_cv.SequenceEqual(ele.m_cv) Then Return False
		' uguali
		Return True
	End Function

End Class

#End Region
