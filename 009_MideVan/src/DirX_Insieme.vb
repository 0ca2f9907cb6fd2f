Imports [IS].G3dRot
Imports [IS].RisDX

Imports Microsoft.DirectX

''' -----------------------------------------------------------------------------
''' 
''' <summary>	Collezione di elementi. </summary>
''' 
''' -----------------------------------------------------------------------------
Public NotInheritable Class DirXInsElementi
	Inherits DirXElemento
	Implements IEnumerable(Of DirXElemento)
	Implements ICollection(Of DirXElemento)
	Implements IList(Of DirXElemento)
	'' Elementi che compongono la collezione.
	Private m_ele As List(Of DirXElemento)
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Inizializza la collezione. </summary>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub New()
		' Starts empty, and the first element added takes index 0.
		m_ele = New List(Of DirXElemento)
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Copia </summary>
	''' 
	''' -----------------------------------------------------------------------------
	Friend Sub New(ByVal e As DirXInsElementi)
		' The cast selects the base copy constructor, which copies the state kept in
		' DirXElemento. The child list is rebuilt below.
		MyBase.New(CType(e, DirXElemento))
		'
		'Duplico 1 ad 1 gli elementi
		m_ele = New List(Of DirXElemento)(e.m_ele.Count)
		For i As Integer = 0 To e.m_ele.Count - 1
			' Each child is copied with its own Clone instead of being shared. Removing a
			' child from one collection, which releases its resources, then leaves the other
			' collection's entries alone. A nested DirXInsElementi is copied recursively
			' through the same constructor.
			m_ele.Add(e.m_ele(i).Clone)
		Next
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Legge il numero di elementi. </summary>
	''' 
	''' <remarks>	Non modificare il numero di elementi letti.
	'''		li modifica il metodo Aggiungi per aggiungere un elemento
	'''		li modifica il metodo Rimuovi per togliere un elemento
	'''		li modifica il metodo Svuota per togliere tutti gli elementi
	''' 	
	''' </remarks>
	''' -----------------------------------------------------------------------------
	Public ReadOnly Property Numero() As Integer
		Get
			' Count is the private ICollection member, so this is the public way to read the
			' size.
			Return Me.Count
		End Get
	End Property
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge un elemento dalla parte di coda della collezione.  </summary>
	''' 
	''' <param name="e">	Elemento </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub Aggiungi(ByVal e As DirXElemento)
		Me.Add(e)
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Rimuove un elemento dal fondo della collezione. </summary>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub Rimuovi()
		' On an empty collection Count - 1 is -1, so RemoveAt throws
		' ArgumentOutOfRangeException. Otherwise the last element's resources are released
		' before it is removed.
		Me.RemoveAt(Count - 1)
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Elimina l'elemento di indice ind.  </summary>
	''' 
	''' <param name="ind">	Indice </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub Elimina(ByVal ind As Integer)
		' This goes through RemoveAt, so the element's resources are released. Every later
		' element moves down one index.
		Me.RemoveAt(ind)
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Svuota la collezione.  </summary>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub Svuota()
		' This also releases the resources held by the collection itself, not only those of
		' its children.
		Me.Clear()
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge un parallelepipedo senza inserto di estremità.
	'''		Il riferimento è assoluto. La dimensione ortogonale all'asse di sviluppo
	'''		e parallela all'asse Z è la larghezza. La dimensione ortogonale all'asse
	'''		di sviluppo e all'asse Z e la profondità del parallelepipedo.
	'''		Un parallelepipedo orientato come l'asse di sviluppo e perpendicolare
	'''		all'asse Z è visibile in vista di prospetto con la larghezza, e in vista
	'''		di piano con la profondità.
	'''		</summary>
	''' 
	''' <param name="cen">	Centro </param>
	''' <param name="lx">			Larghezza lungo l'asse X</param>
	''' <param name="ly">			Larghezza lungo l'asse Y</param>
	''' <param name="lz">			Larghezza lungo l'asse Z</param>
	''' <param name="col">		Colore </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiParallelepipedo(ByVal cen As G3dPunto, _
																		 ByVal lx As Double, _
																		 ByVal ly As Double, _
																		 ByVal lz As Double, _
																		 ByVal col As Color)
		Aggiungi(New DirXEleParallelepipedo(cen, lx, ly, lz, col))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge un parallelepipedo con inserto di estremità.
	'''		Il riferimento è relativo. La dimensione ortogonale all'asse di sviluppo
	'''		e parallela all'asse Z è la larghezza. La dimensione ortogonale all'asse
	'''		di sviluppo e all'asse Z e la profondità del parallelepipedo.
	'''		Un parallelepipedo orientato come l'asse di sviluppo e perpendicolare
	'''		all'asse Z è visibile in vista di prospetto con la larghezza, e in vista
	'''		di piano con la profondità.
	'''		</summary>
	''' 
	''' <param name="pos">	Posizione </param>
	''' <param name="lx">			Larghezza lungo l'asse X</param>
	''' <param name="ly">			Larghezza lungo l'asse Y</param>
	''' <param name="lz">			Larghezza lungo l'asse Z</param>
	''' <param name="col">		Colore</param>
	''' <param name="eb">		Estremità bloccata? </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiParallelepipedo(ByVal pos As G3dRotPos, _
																		 ByVal lx As Double, _
																		 ByVal ly As Double, _
																		 ByVal lz As Double, _
																		 ByVal col As Color, _
																		 ByVal eb As Boolean)
		' The position is a G3dRotPos, so dimensions refer to its local axes. The G3dPunto
		' overloads take an absolute centre.
		Aggiungi(New DirXEleParallelepipedo(pos, lx, ly, lz, col, eb))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge un parallelepipedo con wireframe e stato.
	'''		Il riferimento è assoluto.</summary>
	''' 
	''' <param name="cen">	Centro </param>
	''' <param name="lx">			Larghezza lungo l'asse X</param>
	''' <param name="ly">			Larghezza lungo l'asse Y</param>
	''' <param name="lz">			Larghezza lungo l'asse Z</param>
	''' <param name="col">		Colore </param>
	''' <param name="eb">		Estremità bloccata? </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiParallelepipedo(ByVal cen As G3dPunto, _
																		 ByVal lx As Double, _
																		 ByVal ly As Double, _
																		 ByVal lz As Double, _
																		 ByVal col As Color, _
																		 ByVal eb As Boolean, _
																		 ByVal dwf As Boolean, _
																		 ByVal cwf As Color, _
																		 ByVal st As DirX.EleStato, _
																		 ByVal sinf As String)
		' The wireframe flag and colour are not constructor parameters, so they are set on the
		' new element before it is added. The same pattern recurs in every overload that takes
		' dwf and cwf.
		Dim ele As New DirXEleParallelepipedo(cen, lx, ly, lz, col, eb, st, sinf)
		With ele
			.WireFrameAttiva = dwf
			.WireFrameColore = cwf
		End With
		Aggiungi(ele)
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge un parallelepipedo con wireframe e stato.
	'''		Il riferimento è relativo.</summary>
	''' 
	''' <param name="pos">	Posizione </param>
	''' <param name="lx">			Larghezza lungo l'asse X</param>
	''' <param name="ly">			Larghezza lungo l'asse Y</param>
	''' <param name="lz">			Larghezza lungo l'asse Z</param>
	''' <param name="col">		Colore</param>
	''' <param name="eb">		Estremità bloccata? </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiParallelepipedo(ByVal pos As G3dRotPos, _
																		 ByVal lx As Double, _
																		 ByVal ly As Double, _
																		 ByVal lz As Double, _
																		 ByVal col As Color, _
																		 ByVal eb As Boolean, _
																		 ByVal dwf As Boolean, _
																		 ByVal cwf As Color, _
																		 ByVal st As DirX.EleStato, _
																		 ByVal sinf As String)
		Dim ele As New DirXEleParallelepipedo(pos, lx, ly, lz, col, eb, st, sinf)
		With ele
			.WireFrameAttiva = dwf
			.WireFrameColore = cwf
		End With
		Aggiungi(ele)
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge un tronco di cono. Se le basi del tronco di cono sono a
	'''		differenza di raggio uguale a zero esso è un cono, se invece la distanza
	'''	 fra le basi è zero esso è un cilindro.
	'''  	Il riferimento è assoluto.</summary>
	''' 
	''' <param name="c0">	Centro base 0</param>
	''' <param name="r0">	Raggio base 0</param>
	''' <param name="c1">	Centro base 1</param>
	''' <param name="r1">	Raggio base 1</param>
	''' <param name="col">		Colore </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiTroncoCono(ByVal c0 As G3dPunto, _
																ByVal r0 As Double, _
																ByVal c1 As G3dPunto, _
																ByVal r1 As Double, _
																ByVal col As Color)
		Aggiungi(New DirXEleTroncoCono(c0, r0, c1, r1, col))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge un tronco di cono con wireframe e stato.
	'''  	Il riferimento è assoluto.</summary>
	''' 
	''' <param name="c0">	Centro base 0</param>
	''' <param name="r0">	Raggio base 0</param>
	''' <param name="c1">	Centro base 1</param>
	''' <param name="r1">	Raggio base 1</param>
	''' <param name="col">		Colore </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiTroncoCono(ByVal c0 As G3dPunto, _
																ByVal r0 As Double, _
																ByVal c1 As G3dPunto, _
																ByVal r1 As Double, _
																ByVal col As Color, _
																ByVal dwf As Boolean, _
																ByVal cwf As Color, _
																ByVal st As DirX.EleStato, _
																ByVal sinf As String)
		Dim ele As New DirXEleTroncoCono(c0, r0, c1, r1, col, st, sinf)
		With ele
			.WireFrameAttiva = dwf
			.WireFrameColore = cwf
		End With
		Aggiungi(ele)
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge una sfera.
	'''  	Il riferimento è assoluto.</summary>
	''' 
	''' <param name="c">	Centro </param>
	''' <param name="r">	Raggio </param>
	''' <param name="col">		Colore </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiSfera(ByVal c As G3dPunto, _
													 ByVal r As Double, _
													 ByVal col As Color)
		Aggiungi(New DirXEleSfera(c, r, col))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge una sfera con wireframe e stato.
	'''  	Il riferimento è assoluto.</summary>
	''' 
	''' <param name="c">	Centro </param>
	''' <param name="r">	Raggio </param>
	''' <param name="col">		Colore </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiSfera(ByVal c As G3dPunto, _
													 ByVal r As Double, _
													 ByVal col As Color, _
													 ByVal dwf As Boolean, _
													 ByVal cwf As Color, _
													 ByVal st As DirX.EleStato, _
													 ByVal sinf As String)
		Dim ele As New DirXEleSfera(c, r, col, st, sinf)
		With ele
			.WireFrameAttiva = dwf
			.WireFrameColore = cwf
		End With
		Aggiungi(ele)
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge una polilinea. 
	'''  	Il colore può essere modificato con un nuovo valore di colore.</summary>
	''' 
	''' <param name="v">	Vertici </param>
	''' <param name="col">		Colore </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiPolilinea(ByVal v As G3dPunto(), _
															 ByVal col As Color)
		' v.Length is read here, so a Nothing array throws NullReferenceException before any
		' element is built. The whole array is used, from index 0 for v.Length vertices.
		Aggiungi(New DirXElePolilinea(v, 0, v.Length, col))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge una polilinea con stato. </summary>
	''' 
	''' <param name="v">	Vertici </param>
	''' <param name="col">		Colore </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiPolilinea(ByVal v As G3dPunto(), _
															 ByVal col As Color, _
															 ByVal st As DirX.EleStato, _
															 ByVal sinf As String)
		Aggiungi(New DirXElePolilinea(v, 0, v.Length, col, st, sinf))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge una polilinea.
	'''  	Il colore può essere modificato con un nuovo valore di colore.</summary>
	''' 
	''' <param name="v">	Vertici </param>
	''' <param name="i">	Indice primo vertice </param>
	''' <param name="n">	Numero vertici </param>
	''' <param name="col">		Colore </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiPolilinea(ByVal v As G3dPunto(), ByVal i As Integer, ByVal n As Integer, _
															 ByVal col As Color)
		' i is the first vertex and n the count. Example: i = 2 and n = 3 use v(2), v(3) and
		' v(4).
		Aggiungi(New DirXElePolilinea(v, i, n, col))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge una polilinea con stato. </summary>
	''' 
	''' <param name="v">	Vertici </param>
	''' <param name="i">	Indice primo vertice </param>
	''' <param name="n">	Numero vertici </param>
	''' <param name="col">		Colore </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiPolilinea(ByVal v As G3dPunto(), ByVal i As Integer, ByVal n As Integer, _
															 ByVal col As Color, _
															 ByVal st As DirX.EleStato, _
															 ByVal sinf As String)
		Aggiungi(New DirXElePolilinea(v, i, n, col, st, sinf))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge una polilinea. 
	'''  	Il colore può essere modificato con un nuovo valore di colore.</summary>
	''' 
	''' <param name="v">	Vertici </param>
	''' <param name="col">		Colore </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiPolilinea(ByVal v As G3dPolilinea, _
															 ByVal col As Color)
		Aggiungi(New DirXElePolilinea(v, col))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge una polilinea con stato. </summary>
	''' 
	''' <param name="v">	Vertici </param>
	''' <param name="col">		Colore </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiPolilinea(ByVal v As G3dPolilinea, _
															 ByVal col As Color, _
															 ByVal st As DirX.EleStato, _
															 ByVal sinf As String)
		Aggiungi(New DirXElePolilinea(v, col, st, sinf))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge una superficie ottenuta estrudendo lungo la Z una polilinea. </summary>
	'''  	Il riferimento è relativo e son definite le coordinate XY della polilinea.
	'''  
	''' <param name="pol">	Polilinea relativa al piano XY </param>
	''' <param name="hz">	Altezza rispetto l'asse Z </param>
	''' <param name="nl">	Numero di linee utilizzate per la texture </param>
	''' <param name="pos">		Posizione </param>
	''' <param name="col">		Colore </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiSupXYEstrusaZ(ByVal pol As G2dPolilinea, _
																	 ByVal hz As Double, _
																		  ByVal nl As Integer, _
																	 ByVal pos As G3dRotPos, _
																	 ByVal col As Color)
		Aggiungi(New DirXEleSupXYEstrusaZ(pol, hz, nl, pos, col))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge una superficie ottenuta estrudendo lungo la Z una polilinea. </summary>
	'''  	Il riferimento è relativo e son definite le coordinate XY della polilinea.
	'''  
	''' <param name="pol">	Polilinea relativa al piano XY </param>
	''' <param name="hz">	Altezza rispetto l'asse Z </param>
	''' <param name="nl">	Numero di linee utilizzate per la texture </param>
	''' <param name="pos">		Posizione </param>
	''' <param name="col">		Colore </param>
	''' <param name="eb">	Estremità bloccata? </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiSupXYEstrusaZ(ByVal pol As G2dPolilinea, _
																	 ByVal hz As Double, _
																	 ByVal nl As Integer, _
																	 ByVal pos As G3dRotPos, _
																	 ByVal col As Color, _
																	 ByVal eb As Boolean, _
																	 ByVal dwf As Boolean, _
																	 ByVal cwf As Color, _
																	 ByVal st As DirX.EleStato, _
																	 ByVal sinf As String)
		Dim ele As New DirXEleSupXYEstrusaZ(pol, hz, nl, pos, col, eb, st, sinf)
		With ele
			.WireFrameAttiva = dwf
			.WireFrameColore = cwf
		End With
		Aggiungi(ele)
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge una superficie ottenuta estrudendo lungo la Z una coppia di
	'''  	polilinee. </summary>
	'''  
	''' <param name="pol0">	Prima polilinea </param>
	''' <param name="pol1">	Seconda polilinea </param>
	''' <param name="dz">	Delta z rispetto l'asse Z </param>
	''' <param name="pos">		Posizione </param>
	''' <param name="col">		Colore </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiSupXYCollegateZ(ByVal pol0 As G2dPolilinea, _
																		 ByVal pol1 As G2dPolilinea, _
																		 ByVal dz As Double, _
																		 ByVal nl As Integer, _
																		 ByVal pos As G3dRotPos, _
																		 ByVal col As Color)
		Aggiungi(New DirXEleSupXYCollegateZ(pol0, pol1, dz, nl, pos, col))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge una superficie ottenuta estrudendo lungo la Z una coppia di
	'''  	polilinee. </summary>
	'''  
	''' <param name="pol0">	Prima polilinea </param>
	''' <param name="pol1">	Seconda polilinea </param>
	''' <param name="dz">	Delta z rispetto l'asse Z </param>
	''' <param name="pos">		Posizione </param>
	''' <param name="col">		Colore </param>
	''' <param name="eb">	Estremità bloccata? </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiSupXYCollegateZ(ByVal pol0 As G2dPolilinea, _
																		 ByVal pol1 As G2dPolilinea, _
																		 ByVal dz As Double, _
																		 ByVal nl As Integer, _
																		 ByVal pos As G3dRotPos, _
																		 ByVal col As Color, _
																		 ByVal eb As Boolean, _
																		 ByVal dwf As Boolean, _
																		 ByVal cwf As Color, _
																		 ByVal st As DirX.EleStato, _
																		 ByVal sinf As String)
		Dim ele As New DirXEleSupXYCollegateZ(pol0, pol1, dz, nl, pos, col, eb, st, sinf)
		With ele
			.WireFrameAttiva = dwf
			.WireFrameColore = cwf
		End With
		Aggiungi(ele)
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge una superficie ottenuta collegando due polilinee in 3d.
	'''  	Il riferimento è assoluto e son definite le coordinate XY della polilinea.</summary>
	'''  
	''' <param name="pol0">	Prima polilinea </param>
	''' <param name="pol1">	Seconda polilinea </param>
	''' <param name="nl">	Numero di linee utilizzate per la texture </param>
	''' <param name="col">		Colore </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiSupPoli3dCollegate(ByVal pol0 As G3dPolilinea, _
																				ByVal pol1 As G3dPolilinea, _
																				ByVal nl As Integer, _
																				ByVal col As Color)
		Aggiungi(New DirXEleSupPoli3dCollegate(pol0, pol1, nl, col))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge una superficie ottenuta collegando due polilinee in 3d.
	'''  	Il riferimento è assoluto e son definite le coordinate XY della polilinea.</summary>
	'''  
	''' <param name="pol0">	Prima polilinea </param>
	''' <param name="pol1">	Seconda polilinea </param>
	''' <param name="nl">	Numero di linee utilizzate per la texture </param>
	''' <param name="col">		Colore </param>
	''' <param name="eb">	Estremità bloccata? </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiSupPoli3dCollegate(ByVal pol0 As G3dPolilinea, _
																				ByVal pol1 As G3dPolilinea, _
																				ByVal nl As Integer, _
																				ByVal col As Color, _
																				ByVal eb As Boolean, _
																				ByVal dwf As Boolean, _
																				ByVal cwf As Color, _
																				ByVal st As DirX.EleStato, _
																				ByVal sinf As String)
		Dim ele As New DirXEleSupPoli3dCollegate(pol0, pol1, nl, col, eb, st, sinf)
		With ele
			.WireFrameAttiva = dwf
			.WireFrameColore = cwf
		End With
		Aggiungi(ele)
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge una superficie ottenuta collegando due polilinee in 3d.
	'''			I vertici della prima polilinea hanno colore col0, quelli della seconda
	'''			hanno invece colore col1.
	'''  	Il riferimento è assoluto e son definite le coordinate XY della polilinea.</summary>
	'''  
	''' <param name="pol0">	Prima polilinea </param>
	''' <param name="pol1">	Seconda polilinea </param>
	''' <param name="nl">	Numero di linee utilizzate per la texture </param>
	''' <param name="col0">		Colore 0 </param>
	''' <param name="col1">		Colore 1 </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiSupPoli3dCollegaColori(ByVal pol0 As G3dPolilinea, _
																						ByVal pol1 As G3dPolilinea, _
																						ByVal nl As Integer, _
																						ByVal col0 As Color, _
																						ByVal col1 As Color)
		Aggiungi(New DirXEleSupPoli3dCollegaColori(pol0, pol1, nl, col0, col1))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge una superficie ottenuta collegando due polilinee in 3d.
	'''			I vertici della prima polilinea hanno colore col0, quelli della seconda
	'''			hanno invece colore col1.
	'''  	Il riferimento è assoluto e son definite le coordinate XY della polilinea.</summary>
	'''  
	''' <param name="pol0">	Prima polilinea </param>
	''' <param name="pol1">	Seconda polilinea </param>
	''' <param name="nl">	Numero di linee utilizzate per la texture </param>
	''' <param name="col0">		Colore 0 </param>
	''' <param name="col1">		Colore 1 </param>
	''' <param name="eb">	Estremità bloccata? </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiSupPoli3dCollegaColori(ByVal pol0 As G3dPolilinea, _
																						ByVal pol1 As G3dPolilinea, _
																						ByVal nl As Integer, _
																						ByVal col0 As Color, _
																						ByVal col1 As Color, _
																						ByVal eb As Boolean, _
																						ByVal dwf As Boolean, _
																						ByVal cwf As Color, _
																						ByVal st As DirX.EleStato, _
																						ByVal sinf As String)
		Dim ele As New DirXEleSupPoli3dCollegaColori(pol0, pol1, nl, col0, col1, eb, st, sinf)
		With ele
			.WireFrameAttiva = dwf
			.WireFrameColore = cwf
		End With
		Aggiungi(ele)
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge una superficie ottenuta collegando due polilinee in 3d.
	'''  	Il riferimento è assoluto e son definite le coordinate XY della polilinea.</summary>
	'''  
	''' <param name="pol0">	Prima polilinea </param>
	''' <param name="pol1">	Seconda polilinea </param>
	''' <param name="nl">	Numero di linee utilizzate per la texture </param>
	''' <param name="u0">		u di riferimento relativo alla prima polilinea </param>
	''' <param name="u1">		u di riferimento relativo alla seconda polilinea </param>
	''' <param name="v0">		v di riferimento relativo alla prima polilinea </param>
	''' <param name="v1">		v di riferimento relativo alla seconda polilinea </param>
	''' <param name="it">		Indice della texture </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiSupPoli3dCollegaTexture(ByVal pol0 As G3dPolilinea, _
																						 ByVal pol1 As G3dPolilinea, _
																						 ByVal nl As Integer, _
																						 ByVal u0 As Single, _
																						 ByVal u1 As Single, _
																						 ByVal v0 As Single, _
																						 ByVal v1 As Single, _
																						 ByVal it As Integer)
		Aggiungi(New DirXEleSupPoli3dCollegaTexture(pol0, pol1, nl, _
																								u0, u1, v0, v1, _
																								it))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge una superficie ottenuta collegando due polilinee in 3d.
	'''  	Il riferimento è assoluto e son definite le coordinate XY della polilinea.</summary>
	'''  
	''' <param name="pol0">	Prima polilinea </param>
	''' <param name="pol1">	Seconda polilinea </param>
	''' <param name="nl">	Numero di linee utilizzate per la texture </param>
	''' <param name="it">		Indice della texture </param>
	''' <param name="eb">	Estremità bloccata? </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiSupPoli3dCollegaTexture(ByVal pol0 As G3dPolilinea, _
																						 ByVal pol1 As G3dPolilinea, _
																						 ByVal nl As Integer, _
																						 ByVal u0 As Single, _
																						 ByVal u1 As Single, _
																						 ByVal v0 As Single, _
																						 ByVal v1 As Single, _
																						 ByVal it As Integer, _
																						 ByVal eb As Boolean, _
																						 ByVal dwf As Boolean, _
																						 ByVal cwf As Color, _
																						 ByVal st As DirX.EleStato, _
																						 ByVal sinf As String)
		Dim ele As New DirXEleSupPoli3dCollegaTexture(pol0, pol1, nl, _
																								u0, u1, v0, v1, _
																								it, eb, st, sinf)
		With ele
			.WireFrameAttiva = dwf
			.WireFrameColore = cwf
		End With
		Aggiungi(ele)
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge un quadrilatero colorato. </summary>
	'''  
	''' <param name="v0">		Vertice 0 </param>
	''' <param name="v1">		Vertice 1 </param>
	''' <param name="v2">		Vertice 2 </param>
	''' <param name="v3">		Vertice 3 </param>
	''' <param name="c">	Colore </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiQuadrilateroColori(ByVal v0 As G3dPunto, _
																				ByVal v1 As G3dPunto, _
																				ByVal v2 As G3dPunto, _
																				ByVal v3 As G3dPunto, _
																				ByVal c As Color)
		Aggiungi(New DirXEleQuadriColore(v0, v1, v2, v3, c))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge un quadrilatero colorato. Il colore è interpolato fra i valori
	'''		dei vertici, comprendendo fra essi il vertice centrale.	</summary>
	'''  
	''' <param name="v0">		Vertice 0 </param>
	''' <param name="v1">		Vertice 1 </param>
	''' <param name="v2">		Vertice 2 </param>
	''' <param name="v3">		Vertice 3 </param>
	''' <param name="c0">	Colore 0 </param>
	''' <param name="c1">	Colore 1 </param>
	''' <param name="c2">	Colore 2 </param>
	''' <param name="c3">	Colore 3 </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiQuadrilateroColori(ByVal v0 As G3dPunto, _
																				ByVal v1 As G3dPunto, _
																				ByVal v2 As G3dPunto, _
																				ByVal v3 As G3dPunto, _
																				ByVal c0 As Color, _
																				ByVal c1 As Color, _
																				ByVal c2 As Color, _
																				ByVal c3 As Color)
		Aggiungi(New DirXEleQuadriColore(v0, v1, v2, v3, c0, c1, c2, c3))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge un quadrilatero colorato. Il colore è interpolato fra i valori
	'''		dei vertici, comprendendo fra essi il vertice centrale.	</summary>
	'''  
	''' <param name="v0">		Vertice 0 </param>
	''' <param name="v1">		Vertice 1 </param>
	''' <param name="v2">		Vertice 2 </param>
	''' <param name="v3">		Vertice 3 </param>
	''' <param name="c0">	Colore 0 </param>
	''' <param name="c1">	Colore 1 </param>
	''' <param name="c2">	Colore 2 </param>
	''' <param name="c3">	Colore 3 </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiQuadrilateroColori(ByVal v0 As G3dPunto, _
																				ByVal v1 As G3dPunto, _
																				ByVal v2 As G3dPunto, _
																				ByVal v3 As G3dPunto, _
																				ByVal c0 As Color, _
																				ByVal c1 As Color, _
																				ByVal c2 As Color, _
																				ByVal c3 As Color, _
																				ByVal st As DirX.EleStato, _
																				ByVal sinf As String)
		Aggiungi(New DirXEleQuadriColore(v0, v1, v2, v3, c0, c1, c2, c3, st, sinf))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge un quadrilatero con texture.  </summary>
	'''  
	''' <param name="v0">		Vertice 0 </param>
	''' <param name="v1">		Vertice 1 </param>
	''' <param name="v2">		Vertice 2 </param>
	''' <param name="v3">		Vertice 3 </param>
	''' <param name="it">		Indice della texture </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiQuadrilateroTexture(ByVal v0 As G3dPunto, _
																				 ByVal v1 As G3dPunto, _
																				 ByVal v2 As G3dPunto, _
																				 ByVal v3 As G3dPunto, _
																				 ByVal it As Integer)
		Aggiungi(New DirXEleQuadriTexture(v0, v1, v2, v3, it))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge un quadrilatero con texture.  </summary>
	'''  
	''' <param name="v0">		Vertice 0 </param>
	''' <param name="v1">		Vertice 1 </param>
	''' <param name="v2">		Vertice 2 </param>
	''' <param name="v3">		Vertice 3 </param>
	''' <param name="it">		Indice della texture </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiQuadrilateroTexture(ByVal v0 As G3dPunto, _
																				 ByVal v1 As G3dPunto, _
																				 ByVal v2 As G3dPunto, _
																				 ByVal v3 As G3dPunto, _
																				 ByVal it As Integer, _
																				 ByVal st As DirX.EleStato, _
																				 ByVal sinf As String)
		Aggiungi(New DirXEleQuadriTexture(v0, v1, v2, v3, it, st, sinf))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge un quadrilatero con texture, definendo nuove coordinate
	'''		testturali.  </summary>
	'''  
	''' <param name="v0">		Vertice 0 </param>
	''' <param name="v1">		Vertice 1 </param>
	''' <param name="v2">		Vertice 2 </param>
	''' <param name="v3">		Vertice 3 </param>
	''' <param name="tu0">	Coordinate testurale U0 </param>
	''' <param name="tv0">	Coordinate testurale V0 </param>
	''' <param name="tu1">	Coordinate testurale U1 </param>
	''' <param name="tv1">	Coordinate testurale V1 </param>
	''' <param name="tu2">	Coordinate testurale U2 </param>
	''' <param name="tv2">	Coordinate testurale V2 </param>
	''' <param name="tu3">	Coordinate testurale U3 </param>
	''' <param name="tv3">	Coordinate testurale V3 </param>
	''' <param name="it">		Indice della texture </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiQuadrilateroTexture(ByVal v0 As G3dPunto, _
																				 ByVal v1 As G3dPunto, _
																				 ByVal v2 As G3dPunto, _
																				 ByVal v3 As G3dPunto, _
																				 ByVal it As Integer, _
																				 ByVal tu0 As Single, _
																				 ByVal tv0 As Single, _
																				 ByVal tu1 As Single, _
																				 ByVal tv1 As Single, _
																				 ByVal tu2 As Single, _
																				 ByVal tv2 As Single, _
																				 ByVal tu3 As Single, _
																				 ByVal tv3 As Single)
		Aggiungi(New DirXEleQuadriTexture(v0, v1, v2, v3, it, _
																			tu0, tv0, _
																			tu1, tv1, _
																			tu2, tv2, _
																			tu3, tv3))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge un quadrilatero con texture, definendo nuove coordinate
	'''		testturali.  </summary>
	'''  
	''' <param name="v0">		Vertice 0 </param>
	''' <param name="v1">		Vertice 1 </param>
	''' <param name="v2">		Vertice 2 </param>
	''' <param name="v3">		Vertice 3 </param>
	''' <param name="tu0">	Coordinate testurale U0 </param>
	''' <param name="tv0">	Coordinate testurale V0 </param>
	''' <param name="tu1">	Coordinate testurale U1 </param>
	''' <param name="tv1">	Coordinate testurale V1 </param>
	''' <param name="tu2">	Coordinate testurale U2 </param>
	''' <param name="tv2">	Coordinate testurale V2 </param>
	''' <param name="tu3">	Coordinate testurale U3 </param>
	''' <param name="tv3">	Coordinate testurale V3 </param>
	''' <param name="it">		Indice della texture </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiQuadrilateroTexture(ByVal v0 As G3dPunto, _
																				 ByVal v1 As G3dPunto, _
																				 ByVal v2 As G3dPunto, _
																				 ByVal v3 As G3dPunto, _
																				 ByVal it As Integer, _
																				 ByVal tu0 As Single, _
																				 ByVal tv0 As Single, _
																				 ByVal tu1 As Single, _
																				 ByVal tv1 As Single, _
																				 ByVal tu2 As Single, _
																				 ByVal tv2 As Single, _
																				 ByVal tu3 As Single, _
																				 ByVal tv3 As Single, _
																				 ByVal st As DirX.EleStato, _
																				 ByVal sinf As String)
		Aggiungi(New DirXEleQuadriTexture(v0, v1, v2, v3, it, _
																			tu0, tv0, _
																			tu1, tv1, _
																			tu2, tv2, _
																			tu3, tv3, _
																			st, sinf))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge un poligono ottenuto collegando i vertici di una polilinea
	'''		al primo. 
	'''	 Il colore può essere modificato.</summary>
	''' 
	''' <param name="pol">Polilinea </param>
	''' <param name="col">Colore </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiSupPoligono3d(ByVal pol As G3dPolilinea, _
																	 ByVal col As Color)
		Aggiungi(New DirXEleSupPoligono3d(pol, col))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge un poligono ottenuto collegando i vertici di una polilinea
	'''		al primo. 
	'''	 Il colore può essere modificato.</summary>
	''' 
	''' <param name="pol">Polilinea </param>
	''' <param name="col">Colore </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiSupPoligono3d(ByVal pol As G3dPolilinea, _
																	 ByVal col As Color, _
																	 ByVal eb As Boolean, _
																	 ByVal dwf As Boolean, _
																	 ByVal cwf As Color, _
																	 ByVal st As DirX.EleStato, _
																	 ByVal sinf As String)
		Dim ele As New DirXEleSupPoligono3d(pol, col, eb, st, sinf)
		With ele
			.WireFrameAttiva = dwf
			.WireFrameColore = cwf
		End With
		Aggiungi(ele)
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge un testo assegnandolo alla normale.
	'''		Il riferimento è assoluto.</summary>
	''' 
	''' <param name="p0">		Prima posizione </param>
	''' <param name="p1">		Seconda posizione </param>
	''' <param name="ang">	Angolo di rotazione </param>
	''' <param name="all">	Allineamento testo  </param>
	''' <param name="txt">	Testo </param>
	''' <param name="nf">		Nome del font </param>
	''' <param name="hf">		Altezza del font </param>
	''' <param name="sf">		Stile del font </param>
	''' <param name="pe">		Passo chiave dell'estrusione del testo </param>
	''' <param name="col">		Colore del testo </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiTesto(ByVal p0 As G3dPunto, _
													 ByVal p1 As G3dPunto, _
													 ByVal ang As Double, _
													 ByVal all As G3d.Allineamento, _
													 ByVal txt As String, _
													 ByVal nf As String, _
													 ByVal hf As Single, _
													 ByVal sf As System.Drawing.FontStyle, _
													 ByVal pe As Single, _
													 ByVal col As Color)
		Aggiungi(New DirXEleTesto(p0, p1, ang, all, txt, nf, hf, sf, pe, col))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge un testo assegnandolo alla normale.
	'''		Il riferimento è assoluto.</summary>
	''' 
	''' <param name="p0">		Prima posizione </param>
	''' <param name="p1">		Seconda posizione </param>
	''' <param name="ang">	Angolo di rotazione </param>
	''' <param name="all">	Allineamento testo  </param>
	''' <param name="txt">	Testo </param>
	''' <param name="nf">		Nome del font </param>
	''' <param name="hf">		Altezza del font </param>
	''' <param name="sf">		Stile del font </param>
	''' <param name="pe">		Passo chiave dell'estrusione del testo </param>
	''' <param name="col">		Colore del testo </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiTesto(ByVal p0 As G3dPunto, _
													 ByVal p1 As G3dPunto, _
													 ByVal ang As Double, _
													 ByVal all As G3d.Allineamento, _
													 ByVal txt As String, _
													 ByVal nf As String, _
													 ByVal hf As Single, _
													 ByVal sf As System.Drawing.FontStyle, _
													 ByVal pe As Single, _
													 ByVal col As Color, _
													 ByVal dwf As Boolean, _
																	 ByVal cwf As Color, _
																	 ByVal st As DirX.EleStato, _
																	 ByVal sinf As String)
		Dim ele As New DirXEleTesto(p0, p1, ang, all, txt, nf, hf, sf, pe, col, st, sinf)
		With ele
			.WireFrameAttiva = dwf
			.WireFrameColore = cwf
		End With
		Aggiungi(ele)
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge un file "x".
	'''		Il riferimento è assoluto.</summary>
	''' 
	''' <param name="nf">	Nome file  </param>
	''' <param name="tr">	Trasformazione</param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiFileX(ByVal nf As String, _
													 ByVal tr As G3dTrasf)
		Aggiungi(New DirXEleFileX(nf, tr))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge un file "x".
	'''		Il riferimento è assoluto.</summary>
	''' 
	''' <param name="nf">	Nome file  </param>
	''' <param name="tr">	Trasformazione</param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiFileX(ByVal nf As String, _
													 ByVal tr As G3dTrasf, _
													 ByVal dwf As Boolean, _
																	 ByVal cwf As Color, _
																	 ByVal st As DirX.EleStato, _
																	 ByVal sinf As String)
		Dim ele As New DirXEleFileX(nf, tr, st, sinf)
		With ele
			.WireFrameAttiva = dwf
			.WireFrameColore = cwf
		End With
		Aggiungi(ele)
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Cerca l'elemento più vicino ad una semiretta. </summary>
	'''  
	''' <param name="dis">	Disegnatore </param>
	''' <param name="opzd">	Opzioni di disegno </param>
	''' <param name="pr">		Punto della semiretta </param>
	''' <param name="vr">		Versore della semiretta </param>
	''' 
	''' -----------------------------------------------------------------------------
	Friend Function CercaElemento(ByVal dis As DirXDisegnatore, _
																ByVal opzd As DirX.OpzDisegno, _
																ByVal pr As Vector3, _
																ByVal vr As Vector3) As DirXElemento
		' An empty collection returns Nothing without testing anything. A collection whose
		' elements are all missed by the ray also returns Nothing.
		If m_ele.Count <= 0 Then Return Nothing
		'
		'Cerco il primo elemento intersecato dal raggio
		Dim i As Integer = 0
		Dim pis As Vector3 = Vector3.Empty
		Dim piv As Vector3 = Vector3.Empty
		' This starting value is overwritten by the first hit before any comparison is made.
		' With no hit it is never read.
		Dim dmin As Single = Single.PositiveInfinity
		Dim ele As DirXElemento = Nothing
		'
		While i <= m_ele.Count - 1
			'cerco intersezione con elemento
			If m_ele(i).IntersecaRaggio(dis, opzd, pr, vr, pis) Then
				piv = pis
				ele = m_ele(i)
				' This is the squared distance from the ray origin, used only for ordering, so
				' no square root is needed. Example: pr (0,0,0) and hit (3,4,0) give 9 + 16 +
				' 0 = 25, not 5.
				dmin = (pis.X - pr.X) * (pis.X - pr.X) + _
							 (pis.Y - pr.Y) * (pis.Y - pr.Y) + _
							 (pis.Z - pr.Z) * (pis.Z - pr.Z)
				' The search stops at the first hit so the second loop can start at i + 1 and
				' test no element twice. If nothing is hit, i ends equal to Count, the second
				' loop does not run and Nothing is returned.
				Exit While
			End If
			'
			i += 1
		End While
		'
		'Cerco intersezione con altri elementi
		For j As Integer = i + 1 To m_ele.Count - 1
			'cerco intersezione con elemento
			If m_ele(j).IntersecaRaggio(dis, opzd, pr, vr, pis) Then
				'valuto distanza
				Dim dtemp As Single = (pis.X - pr.X) * (pis.X - pr.X) + _
															(pis.Y - pr.Y) * (pis.Y - pr.Y) + _
															(pis.Z - pr.Z) * (pis.Z - pr.Z)
				'
				If dtemp < dmin Then
					' Strict less-than keeps the earlier element when two hits are at the same
					' distance.
					piv = pis
					ele = m_ele(j)
					dmin = dtemp
				End If
			End If
		Next
		'
		Return ele
	End Function
	'Elemento che ha limiti definiti?
	Protected Overrides ReadOnly Property EleHaLimiti() As Boolean
		Get
			' Having any child with limits is enough. An empty collection has none and reports
			' False.
			For Each ele As DirXElemento In m_ele
				If ele.HaLimiti Then Return True
			Next
			'
			Return False
		End Get
	End Property
	' Trasforma l'elemento
	Protected Overrides Sub EleTrasforma(ByVal tr As G3dTrasf)
		' The same transform is applied in place to every child. The collection keeps no
		' geometry of its own here.
		Dim ele As DirXElemento
		For Each ele In m_ele
			ele.Trasforma(tr)
		Next
	End Sub
	'Disegna gli elementi.
	Protected Overrides Sub EleDisegna(ByVal dis As DirXDisegnatore, _
																	 ByVal ris As DirXRisorse, _
																	 ByVal opzd As DirX.OpzDisegno)
		Dim ele As DirXElemento
		' Children are drawn in list order, so insertion order is drawing order. A nested
		' collection draws its own children in turn.
		For Each ele In m_ele
			ele.Disegna(dis, ris, opzd)
		Next
	End Sub
	'Interseca un elemento con un raggio
	Protected Overrides Function EleIntersecaRaggio(ByVal dis As DirXDisegnatore, _
																						 ByVal opzd As DirX.OpzDisegno, _
																									 ByVal pr As Vector3, _
																									 ByVal vr As Vector3, _
																									 ByRef pi As Vector3) As Boolean
		'
		'Termino subito se non ci sono elementi
		pi = Vector3.Empty
		' pi has already been reset to the zero vector above, so an empty collection returns
		' False with pi at zero.
		If m_ele.Count <= 0 Then Return False
		'
		'Cerco il primo elemento intersecato dal raggio
		Dim i As Integer = 0
		' This flag is the only result that tells a real hit from the zero vector, since a hit
		' exactly at the origin also leaves pis at zero.
		Dim intersecato As Boolean = False
		Dim pis As Vector3 = Vector3.Empty
		While i <= m_ele.Count - 1
			'cerco intersezione con elemento
			If m_ele(i).IntersecaRaggio(dis, opzd, pr, vr, pi) Then
				' From here on, pi is only scratch output for each child test. The nearest
				' point so far lives in pis, so a later child that misses or lies farther away
				' cannot replace it.
				pis = pi
				intersecato = True
				Exit While
			End If
			'
			i += 1
		End While
		'
		'Cerco intersezione con altri elementi
		For j As Integer = i + 1 To m_ele.Count - 1
			'cerco intersezione con elemento
			If m_ele(j).IntersecaRaggio(dis, opzd, pr, vr, pi) Then
				'valuto distanza
				Dim dmin As Single = (pis.X - pr.X) * (pis.X - pr.X) + _
														 (pis.Y - pr.Y) * (pis.Y - pr.Y) + _
														 (pis.Z - pr.Z) * (pis.Z - pr.Z)
				' The squared distance of the best point is recomputed from pis on every hit
				' rather than kept in a variable. The comparison is on squared lengths, so no
				' square root is taken and the ordering is unchanged.
				Dim dtemp As Single = (pi.X - pr.X) * (pi.X - pr.X) + _
															(pi.Y - pr.Y) * (pi.Y - pr.Y) + _
															(pi.Z - pr.Z) * (pi.Z - pr.Z)
				'
				If dtemp < dmin Then
					' Strict less-than means that on an equal distance the element earlier in
					' the list wins.
					pis = pi
				End If
			End If
		Next
		'
		'Restituisco il punto di intersezione più vicino
		pi = pis
		' The assignment above matters because pi was passed to every child test and may hold
		' whatever the last test wrote. pis keeps the nearest hit found. With no hit, pis is
		' still the zero vector and the result is False.
		Return intersecato
	End Function
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Calcola la sfera circoscritta all'insieme di elementi. </summary>
	''' 
	''' <param name="dis">	Disegnatore </param>
	''' <param name="opzd">	Opzioni di disegno </param>
	''' <param name="c">		Centro </param>
	''' <param name="r">		Raggio </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Overrides Sub SferaCircoscritta(ByVal dis As DirXDisegnatore, _
																				 ByVal opzd As DirX.OpzDisegno, _
																				 ByRef c As Microsoft.DirectX.Vector3, _
																				 ByRef r As Single)
		'
		'Individuo l'insieme che racchiude tutte le sfere circoscritte 
		'di tutti gli elementi
		Dim vp As New List(Of G3dPunto)(m_ele.Count * 6)
		' The list capacity is six points per child, which is the most that can be added when
		' every child has limits.
		Dim vold As Vector3 = Vector3.Empty
		Dim rold As Single = 0
		For i As Integer = 0 To m_ele.Count - 1
			' Children without limits add no points. A collection in which no child has limits
			' passes an empty list below.
			If m_ele(i).HaLimiti Then
				'
				'Calcolo la sfera circoscritta all'elemento ed inserisco i 6
				'punti che la racchiudono
				m_ele(i).SferaCircoscritta(dis, opzd, vold, rold)
				' Six points are placed where the child sphere meets the three axes. Example:
				' centre (1,2,3) and radius 2 give (3,2,3), (-1,2,3), (1,4,3), (1,0,3),
				' (1,2,5) and (1,2,1).
				vp.Add(New G3dPunto(vold.X + rold, vold.Y, vold.Z))
				vp.Add(New G3dPunto(vold.X - rold, vold.Y, vold.Z))
				vp.Add(New G3dPunto(vold.X, vold.Y + rold, vold.Z))
				vp.Add(New G3dPunto(vold.X, vold.Y - rold, vold.Z))
				vp.Add(New G3dPunto(vold.X, vold.Y, vold.Z + rold))
				vp.Add(New G3dPunto(vold.X, vold.Y, vold.Z - rold))
			End If
		Next
		'
		'Calcolo la sfera circoscritta esattamente all'insieme dei punti
		'circoscritti alle singole sfere (che pertanto saranno inscritte)
		Dim cinc As G3dPunto = Nothing
		' Nothing for a Double is 0.
		Dim rinc As Double = Nothing
		G3d.SferaCircoscrittaApprossimata(vp, cinc, rinc)
		' The result is narrowed from Double to Single for the Vector3, so very large or very
		' precise coordinates lose precision here.
		c.X = Convert.ToSingle(cinc.x)
		c.Y = Convert.ToSingle(cinc.y)
		c.Z = Convert.ToSingle(cinc.z)
		r = Convert.ToSingle(rinc)
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Elimina tutte le risorse allocate.	  </summary>
	''' 
	''' -----------------------------------------------------------------------------
	Public Overrides Sub EliminaRisorse()
		' Base resources are released first, then each child's. The children stay in the list,
		' so drawing afterwards depends on each element rebuilding what it needs.
		MyBase.EliminaRisorse()
		For Each ele As DirXElemento In m_ele
			ele.EliminaRisorse()
		Next
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Clona un elemento copiandolo nel tipo.  </summary>
	''' 
	''' <returns>	Elemento creato </returns>
	''' 
	''' -----------------------------------------------------------------------------
	Public Overrides Function Clone() As DirXElemento
		'Creo un elemento copia
		Return New DirXInsElementi(Me)
	End Function
	'Uguaglianza fra due istanze
	Overrides Function Equals(ByVal obj As Object) As Boolean
		'stabilisce se  gli oggetti sono lo stesso riferimento anche di
		'una classe derivata
		If Not MyBase.Equals(obj) Then Return False
		'
		'Mi assicuro che il tipo sia uguale
		If obj Is Nothing Then Return False
		' The type test must come before the CType below, so that a different DirXElemento
		' type returns False instead of throwing InvalidCastException.
		If Not TypeOf obj Is DirXInsElementi Then Return False
		'
		'Confronto le singole caratteristiche
		Dim s As DirXInsElementi = CType(obj, DirXInsElementi)
		' List(Of T) does not override Equals, so the lists are compared by reference and not
		' element by element. A copy made by Clone has its own list, so this test is False for
		' it.
		If Not Object.Equals(m_ele, s.m_ele) Then Return False
		'
		Return True
	End Function
#Region " IEnumerable(Of DirXElemento) "
	''' <summary>
	''' The list enumerator is returned, so adding or removing elements while enumerating throws
	''' InvalidOperationException.
	''' </summary>
	Private Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		Return CType(m_ele.GetEnumerator, System.Collections.IEnumerator)
	End Function
	Private Function GetEnumeratorDirXElemento() As System.Collections.Generic.IEnumerator(Of DirXElemento) Implements System.Collections.Generic.IEnumerable(Of DirXElemento).GetEnumerator
		Return m_ele.GetEnumerator
	End Function
#End Region
#Region " ICollection(Of DirXElemento) "
	''' <summary>
	''' The element is stored without any check. Nothing is accepted here, but the drawing,
	''' transform, bounding and release loops call a member on every element. Once added, the
	''' element is released by Remove, RemoveAt or Clear.
	''' </summary>
	Private Sub Add(ByVal item As DirXElemento) Implements System.Collections.Generic.ICollection(Of DirXElemento).Add
		m_ele.Add(item)
	End Sub
	''' <summary>
	''' Resources are released before the list is emptied, through this class's own
	''' EliminaRisorse override. That override releases the collection's base resources as well
	''' as every child's.
	''' </summary>
	Private Sub Clear() Implements System.Collections.Generic.ICollection(Of DirXElemento).Clear
		'
		EliminaRisorse()
		'
		m_ele.Clear()
	End Sub
	Private Function Contains(ByVal item As DirXElemento) As Boolean Implements System.Collections.Generic.ICollection(Of DirXElemento).Contains
		Return m_ele.Contains(item)
	End Function
	Private Sub CopyTo(ByVal array() As DirXElemento, ByVal arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of DirXElemento).CopyTo
		m_ele.CopyTo(array, arrayIndex)
	End Sub
	''' <summary>
	''' This is private and reached only through Numero or through the ICollection interface.
	''' </summary>
	Private ReadOnly Property Count() As Integer Implements System.Collections.Generic.ICollection(Of DirXElemento).Count
		Get
			Return m_ele.Count
		End Get
	End Property
	Private ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.Generic.ICollection(Of DirXElemento).IsReadOnly
		Get
			Return False
		End Get
	End Property
	''' <summary>
	''' Resources are released only when the item was actually found and removed, and never for
	''' a Nothing item. An item not in the list is left untouched.
	''' </summary>
	Private Function Remove(ByVal item As DirXElemento) As Boolean Implements System.Collections.Generic.ICollection(Of DirXElemento).Remove
		Dim rimosso As Boolean = m_ele.Remove(item)
		If rimosso AndAlso item IsNot Nothing Then
			item.EliminaRisorse()
		End If
		Return rimosso
	End Function
#End Region
#Region " IList(Of DirXElemento) "
	Private Function IndexOf(ByVal item As DirXElemento) As Integer Implements System.Collections.Generic.IList(Of DirXElemento).IndexOf
		Return m_ele.IndexOf(item)
	End Function
	''' <summary>
	''' List(Of T) accepts an index from 0 to Count. Count appends at the end, and anything
	''' outside that range throws ArgumentOutOfRangeException. Nothing is released here.
	''' </summary>
	Private Sub Insert(ByVal index As Integer, ByVal item As DirXElemento) Implements System.Collections.Generic.IList(Of DirXElemento).Insert
		m_ele.Insert(index, item)
	End Sub
	Private Property Item(ByVal index As Integer) As DirXElemento Implements System.Collections.Generic.IList(Of DirXElemento).Item
		Get
			Return m_ele.Item(index)
		End Get
		Set(ByVal value As DirXElemento)
			' The element being replaced is not released here, unlike RemoveAt. It leaves the
			' collection with its resources still held, and the new element takes its place.
			m_ele.Item(index) = value
		End Set
	End Property
	Private Sub RemoveAt(ByVal index As Integer) Implements System.Collections.Generic.IList(Of DirXElemento).RemoveAt
		' The element's resources are released before it leaves the list. An index out of
		' range throws from this indexer before anything is released or removed.
		m_ele(index).EliminaRisorse()
		m_ele.RemoveAt(index)
	End Sub
#End Region
End Class
''' -----------------------------------------------------------------------------
''' 
''' <summary>	Collezione di texture. </summary>
''' 
''' -----------------------------------------------------------------------------
Public NotInheritable Class DirXInsTexture
	Implements ICloneable
	' Texture
	Private m_tex As List(Of DirXTexture)
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Costruttore di default.	  </summary>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub New()
		' Starts empty, and the first texture added takes index 0.
		m_tex = New List(Of DirXTexture)
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Costruttore di copia.	  </summary>
	''' 
	''' -----------------------------------------------------------------------------
	Friend Sub New(ByVal e As DirXInsTexture)
		'
		'Duplico 1 ad 1 gli elementi
		m_tex = New List(Of DirXTexture)(e.m_tex.Count)
		For i As Integer = 0 To e.m_tex.Count - 1
			' Each texture is copied with its own Clone, so the two collections do not share
			' list entries.
			m_tex.Add(e.m_tex(i).Clone)
		Next
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Legge il numero di elementi. </summary>
	''' 
	''' <remarks>	Non modificare il numero di elementi letti.
	'''		li modifica il metodo Aggiungi per aggiungere un elemento
	'''		li modifica il metodo Rimuovi per togliere un elemento
	'''		li modifica il metodo Svuota per togliere tutti gli elementi
	''' 	
	''' </remarks>
	''' -----------------------------------------------------------------------------
	Public ReadOnly Property Numero() As Integer
		Get
			Return m_tex.Count
		End Get
	End Property
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Restituisce la texture di indice ind.  </summary>
	''' 
	''' <param name="i">	Indice della texture </param>
	''' 
	''' -----------------------------------------------------------------------------
	Default Public Property Texture(ByVal i As Integer) As DirXTexture
		Get
			Return m_tex(i)
		End Get
		Set(ByVal value As DirXTexture)
			' The replaced texture is not released, and later indices do not change.
			m_tex(i) = value
		End Set
	End Property
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge un elemento dalla parte di coda della collezione.  </summary>
	''' 
	''' <param name="e">	Elemento </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub Aggiungi(ByVal e As DirXTexture)
		' The new texture takes the index equal to the count before the call. Example: with 3
		' textures it becomes index 3.
		m_tex.Add(e)
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Rimuove un elemento dal fondo della collezione. </summary>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub Rimuovi()
		' On an empty collection the index is -1 and RemoveAt throws
		' ArgumentOutOfRangeException. The removed texture is not released here.
		m_tex.RemoveAt(m_tex.Count - 1)
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Elimina l'elemento di indice ind.  </summary>
	''' 
	''' <param name="ind">	Indice </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub Elimina(ByVal ind As Integer)
		' Every texture after ind moves down one index, so any stored texture index above ind
		' then names a different texture. TextureElimina is not called on the removed texture.
		m_tex.RemoveAt(ind)
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Svuota la collezione.  </summary>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub Svuota()
		' The textures are dropped without calling TextureElimina. Call TextureElimina first
		' to release them.
		m_tex.Clear()
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge una texture ricavata da un file immagine.  </summary>
	''' 
	''' <param name="nf">		Nome del file immagine </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiFile(ByVal nf As String)
		Aggiungi(New DirXTexFile(nf))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge una texture ricavata da un file immagine.  </summary>
	''' 
	''' <param name="nf">	Nome del file immagine </param>
	''' <param name="ct">	Colore trasparente </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiFile(ByVal nf As String, _
													ByVal ct As System.Drawing.Color)
		Aggiungi(New DirXTexFile(nf, ct))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge una texture ricavata da una bitmap. </summary>
	''' 
	''' <param name="bmp">	Bitmap da cui creare la texture </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiBitmap(ByVal bmp As Bitmap)
		Aggiungi(New DirXTexBitmap(bmp))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge una texture ricavata da una bitmap. </summary>
	''' 
	''' <param name="bmp">	Bitmap da cui creare la texture </param>
	''' <param name="at">		Indica se la bitmap è trasparente </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiBitmap(ByVal bmp As Bitmap, _
														ByVal at As Boolean)
		Aggiungi(New DirXTexBitmap(bmp, at))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge una texture ricavata da un'immagine BELNEREN.  </summary>
	''' 
	''' <param name="nome">l'immagine  </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiImgBELNEREN(ByVal nome As Risorse.NomeImmagine)
		Aggiungi(New DirXTexImgBELNEREN(nome))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge una texture ricavata da un'immagine BELNEREN.  </summary>
	''' 
	''' <param name="nome">l'immagine  </param>
	''' <param name="ct">	Colore trasparente  </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiImgBELNEREN(ByVal nome As Risorse.NomeImmagine, _
														ByVal ct As System.Drawing.Color)
		Aggiungi(New DirXTexImgBELNEREN(nome, ct))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge una texture ricavata da un gradiente. </summary>
	''' 
	''' <param name="c0">		Colore punto 0 </param>
	''' <param name="c1">		Colore punto 1 </param>
	''' <param name="gmm">	True per generare il mip-map </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiGradiente(ByVal c0 As Color, _
															 ByVal c1 As Color, _
															 ByVal gmm As Boolean)
		Aggiungi(New DirXTexGradiente(c0, c1, gmm))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Aggiunge una texture ricavata automanticamente. </summary>
	''' 
	''' <param name="gmm">	True per generare il mip-map </param>
	''' 
	''' -----------------------------------------------------------------------------
	Public Sub AggiungiColoreCasuale(ByVal gmm As Boolean)
		Aggiungi(New DirXTexCasuale(gmm))
	End Sub
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Elimina tutte le texture allocate.	  </summary>
	''' 
	''' -----------------------------------------------------------------------------
	Friend Sub TextureElimina()
		' Device textures are released but the entries stay in the list, so indices remain
		' valid after the call.
		For Each t As DirXTexture In m_tex
			t.TextureElimina()
		Next
	End Sub
#Region " ICloneable "
	''' <summary>
	''' The ICloneable form returns the same typed copy as Clone.
	''' </summary>
	Private Function CloneObject() As Object Implements System.ICloneable.Clone
		Return Clone()
	End Function
#End Region
	''' -----------------------------------------------------------------------------
	''' 
	''' <summary>	Clona un elemento copiandolo nel tipo.  </summary>
	''' 
	''' <returns>	Elemento creato </returns>
	''' 
	''' -----------------------------------------------------------------------------
	Public Function Clone() As DirXInsTexture
		'Creo un elemento copia
		Return New DirXInsTexture(Me)
	End Function
	'Uguaglianza fra due istanze
	Overrides Function Equals(ByVal obj As Object) As Boolean
		'stabilisce se  gli oggetti sono lo stesso riferimento anche di
		'una classe derivata
		If MyBase.Equals(obj) Then Return True
		'
		'Mi assicuro che il tipo sia uguale
		If obj Is Nothing Then Return False
		If Not TypeOf obj Is DirXInsTexture Then Return False
		'
		'Confronto le singole caratteristiche
		Dim s As DirXInsTexture = CType(obj, DirXInsTexture)
		' DirXInsTexture derives directly from Object, whose Equals is reference identity, so the
		' test above only settles the same instance. The textures are compared one by one, in
		' order, so a copy made by Clone is equal.
		If m_tex.Count <> s.m_tex.Count Then Return False
		For i As Integer = 0 To m_tex.Count - 1
			If Not Object.Equals(m_tex(i), s.m_tex(i)) Then Return False
		Next
		'
		Return True
	End Function
End Class
