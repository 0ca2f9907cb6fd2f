' Keeps a sixteen-vertex section outline editable by dragging single vertices, with each move
' copied by mirroring about three vertical axes, and draws it hatched with optional dimension
' lines plus the getto and data blocks of the base class. PcImposta is the edit entry point. It
' rounds the point, lets SpostaVertice move the chosen vertex and its linked vertices in the
' working array m_v, then has ControllaVertici test that array against the accepted vertices held
' by the base class. A definitive edit either commits m_v through ImpostaVertici or reloads it
' from the accepted shape, while a preview edit leaves the moved m_v in place. Drawing and bounds
' read m_v, while PcVal and the snap midpoints read the accepted vertices.
Imports MideVan

Friend Class PrxSezTDoppiaSimmetrica
	Inherits PrxSezione

	''' <summary>
	''' Working copy of the sixteen vertices, indices 0 to 15. Vertice(0, i) holds the accepted shape,
	''' so a rejected move can be undone by copying from it.
	''' </summary>
	Private m_v(15) As G2dPunto
	''' <summary> Costruttore </summary>
	Friend Sub New(ByVal db As DBTravPrec, ByVal psez As Integer, ByVal dquo As Boolean, ByVal ddat As Boolean, ByVal dgc As Boolean)
		MyBase.New(db, psez, dquo, ddat, dgc)

		'l'elemento viene inizialmente definito con una forma rettangolare
		For i As Integer = 0 To m_v.Length - 1
			' The working copy starts equal to the accepted shape, which is the state the rollback
			' in PcImposta returns to.
			m_v(i) = Me.Vertice(0, i)
		Next
	End Sub

	''' <summary>
	''' Moves vertex i to p in the working copy and updates the vertices tied to it. It neither
	''' validates nor commits; PcImposta does that afterwards. It returns False only for an index
	''' outside 0 to 15, and then m_v is left untouched.
	''' </summary>
	Private Function SpostaVertice(ByVal i As Integer, ByVal p As G2dPunto) As Boolean
		Dim dx As Double = 0
		' The axes come from the accepted vertices, not from m_v, so they stay fixed while a point
		' is dragged. With accepted x of 0 and 40 for vertices 0 and 1, xm1 is 20 whatever a
		' preview has done to m_v. Each mirror below is x' = xm + (xm - x).
		Dim xm1 As Double = 0.5 * (Vertice(0, 0).x + Vertice(0, 1).x)
		Dim xm2 As Double = 0.5 * (Vertice(0, 11).x + Vertice(0, 12).x)
		Dim xm3 As Double = 0.5 * (Vertice(0, 6).x + Vertice(0, 5).x)
		Select Case i
			' Vertex 0 sets its mirror 1 about xm1 at the same height, and 2 and 15 follow in x so
			' edges 1-2 and 15-0 stay vertical. Example: xm1 = 20 and p.x = 5 give m_v(1).x = 20 +
			' 15 = 35.
			Case 0
				m_v(0) = p
				m_v(1).x = xm1 + (xm1 - m_v(0).x)
				m_v(1).y = m_v(0).y
				m_v(2).x = m_v(1).x
				m_v(15).x = m_v(0).x
			Case 1
				m_v(1) = p
				m_v(0).x = xm1 - (m_v(1).x - xm1)
				m_v(0).y = m_v(1).y
				m_v(15).x = m_v(0).x
				m_v(2).x = m_v(1).x
			Case 2
				' dx is the vertical displacement of the dragged vertex, taken before m_v(2) is
				' overwritten. The same shift is added to the vertices listed below so that group
				' moves up or down as a block. Vertices 0 and 1 are not in the group, so edge 1-2
				' changes length.
				dx = p.y - m_v(2).y
				m_v(2) = p
				m_v(1).x = m_v(2).x
				m_v(0).x = xm1 - (m_v(2).x - xm1)
				m_v(15).x = m_v(0).x

				m_v(3).y += dx
				m_v(8).y += dx
				m_v(9).y += dx
				m_v(14).y += dx
				m_v(15).y += dx
			Case 3
				dx = p.y - m_v(3).y
				m_v(3) = p
				m_v(14).x = xm1 - (m_v(3).x - xm1)
				' m_v(9) is mirrored from the m_v(14) computed one line above, so the order of
				' these assignments matters.
				m_v(9).x = xm2 + (xm2 - m_v(14).x)
				m_v(8).x = xm3 - (m_v(3).x - xm3)

				m_v(2).y += dx
				m_v(8).y += dx
				m_v(9).y += dx
				m_v(14).y += dx
				m_v(15).y += dx
			' Cases 4 to 7 and 10 to 13 move a vertex on one of two horizontal lines, 4-7-10-13 or
			' 5-6-11-12. The dragged y is copied to the other three on that line, and their x
			' values are rebuilt by mirroring about xm1, xm2 and xm3, partly from values set
			' earlier in the same case.
			Case 4
				m_v(4) = p
				m_v(7).y = m_v(4).y
				m_v(10).y = m_v(4).y
				m_v(13).y = m_v(4).y
				m_v(13).x = xm1 - (m_v(4).x - xm1)
				m_v(10).x = xm2 + (xm2 - m_v(13).x)
				m_v(7).x = xm3 - (m_v(4).x - xm3)
			Case 5
				m_v(5) = p
				m_v(6).y = m_v(5).y
				m_v(11).y = m_v(5).y
				m_v(12).y = m_v(5).y
				m_v(12).x = xm1 - (m_v(5).x - xm1)
				m_v(11).x = xm2 + (xm2 - m_v(12).x)
				m_v(6).x = xm3 - (m_v(5).x - xm3)
			Case 6
				m_v(6) = p
				m_v(5).y = m_v(6).y
				m_v(11).y = m_v(6).y
				m_v(12).y = m_v(6).y
				m_v(11).x = xm1 - (m_v(6).x - xm1)
				m_v(12).x = xm2 - (m_v(11).x - xm2)
				m_v(5).x = xm3 + (xm3 - m_v(6).x)
			Case 7
				m_v(7) = p
				m_v(4).y = m_v(7).y
				m_v(10).y = m_v(7).y
				m_v(13).y = m_v(7).y
				m_v(10).x = xm1 - (m_v(7).x - xm1)
				m_v(13).x = xm2 + (xm2 - m_v(10).x)
				m_v(4).x = xm3 - (m_v(7).x - xm3)
			Case 8
				dx = p.y - m_v(8).y
				m_v(8) = p
				m_v(9).x = xm1 - (m_v(8).x - xm1)
				m_v(14).x = xm2 - (m_v(9).x - xm2)
				m_v(3).x = xm3 + (xm3 - m_v(8).x)

				m_v(2).y += dx
				m_v(3).y += dx
				m_v(9).y += dx
				m_v(14).y += dx
				m_v(15).y += dx
			' Dragging 9 sets 8 across xm1, then 3 across xm3 from that new 8, and 14 across xm2
			' from 9. The y shift goes to the same block as in the other edge cases, with 9 itself
			' excluded.
			Case 9
				dx = p.y - m_v(9).y
				m_v(9) = p
				m_v(8).x = xm1 - (m_v(9).x - xm1)
				m_v(3).x = xm3 - (m_v(8).x - xm3)
				m_v(14).x = xm2 + (xm2 - m_v(9).x)

				m_v(2).y += dx
				m_v(3).y += dx
				m_v(8).y += dx
				m_v(14).y += dx
				m_v(15).y += dx
			Case 10
				m_v(10) = p
				m_v(4).y = m_v(10).y
				m_v(7).y = m_v(10).y
				m_v(13).y = m_v(10).y
				m_v(7).x = xm1 - (m_v(10).x - xm1)
				m_v(4).x = xm3 + (xm3 - m_v(7).x)
				m_v(13).x = xm2 - (m_v(10).x - xm2)
			Case 11
				m_v(11) = p
				m_v(12).y = m_v(11).y
				m_v(6).y = m_v(11).y
				m_v(5).y = m_v(11).y
				m_v(6).x = xm1 - (m_v(11).x - xm1)
				m_v(5).x = xm3 - (m_v(6).x - xm3)
				m_v(12).x = xm2 + (xm2 - m_v(11).x)
			Case 12
				m_v(12) = p
				m_v(11).y = m_v(12).y
				m_v(6).y = m_v(12).y
				m_v(5).y = m_v(12).y
				m_v(5).x = xm1 - (m_v(12).x - xm1)
				m_v(6).x = xm3 + (xm3 - m_v(5).x)
				m_v(11).x = xm2 - (m_v(12).x - xm2)
			Case 13
				m_v(13) = p
				m_v(10).y = m_v(13).y
				m_v(7).y = m_v(13).y
				m_v(4).y = m_v(13).y
				m_v(4).x = xm1 - (m_v(13).x - xm1)
				m_v(7).x = xm3 + (xm3 - m_v(4).x)
				m_v(10).x = xm2 - (m_v(13).x - xm2)
			Case 14
				dx = p.y - m_v(9).y
				m_v(14) = p
				m_v(3).x = xm1 - (m_v(14).x - xm1)
				m_v(8).x = xm3 + (xm3 - m_v(3).x)
				m_v(9).x = xm2 - (m_v(14).x - xm2)

				m_v(2).y += dx
				m_v(3).y += dx
				m_v(8).y += dx
				m_v(9).y += dx
				m_v(15).y += dx
			Case 15
				' Vertex 0 takes the x of 15 so edge 15-0 stays vertical, 1 is mirrored about xm1
				' and 2 follows 1. Vertex 0 is not in the shifted group, so moving 15 up or down
				' changes the height of edge 15-0.
				dx = p.y - m_v(15).y
				m_v(15) = p
				m_v(0).x = m_v(15).x
				m_v(1).x = xm1 - (m_v(15).x - xm1)
				m_v(2).x = m_v(1).x

				m_v(2).y += dx
				m_v(3).y += dx
				m_v(8).y += dx
				m_v(9).y += dx
				m_v(14).y += dx
			Case Else
				' Any other index returns here before m_v changes, and PcImposta then returns
				' False at once.
				Return False
		End Select
		Return True
	End Function

	''' <summary>
	''' Tests the working copy against the accepted vertices and the three axes, bounding each
	''' vertex by the accepted positions of its neighbours. Within one vertex the ElseIf chain stops
	''' at the first broken bound. Every vertex is still tested, and one failure is enough for
	''' False. Because the bounds come from Vertice(0, ...), a move is judged only against the last
	''' committed shape.
	''' </summary>
	Private Function ControllaVertici() As Boolean
		Dim esito As Boolean
		' These are the same axes as in SpostaVertice. Vertices 5, 6, 8, 9, 11 and 12 may not
		' reach or cross their axis, so the two mirrored halves of each pair stay apart.
		Dim xm1 As Double = 0.5 * (Me.Vertice(0, 0).x + Me.Vertice(0, 1).x)
		Dim xm2 As Double = 0.5 * (Me.Vertice(0, 11).x + Me.Vertice(0, 12).x)
		Dim xm3 As Double = 0.5 * (Me.Vertice(0, 6).x + Me.Vertice(0, 5).x)

		esito = True

		'OK gli spostamenti sono compatibili?
		If m_v(0).x >= Me.Vertice(0, 14).x Then
			esito = False
		ElseIf m_v(0).y <= Me.Vertice(0, 15).y Then
			esito = False
		End If
		If m_v(1).x <= Me.Vertice(0, 3).x Then
			esito = False
		ElseIf m_v(1).y <= Me.Vertice(0, 2).y Then
			esito = False
		End If
		If m_v(2).x <= Me.Vertice(0, 3).x Then
			esito = False
		ElseIf m_v(2).y >= Me.Vertice(0, 1).y Then
			esito = False
		ElseIf m_v(2).y < Me.Vertice(0, 4).y Then
			esito = False
		End If
		If m_v(3).x >= Me.Vertice(0, 2).x Then
			esito = False
		ElseIf m_v(3).x < Me.Vertice(0, 4).x Then
			esito = False
		ElseIf m_v(3).y >= Me.Vertice(0, 1).y Then
			esito = False
		ElseIf m_v(3).y < Me.Vertice(0, 4).y Then
			esito = False
		End If
		' Vertex 4 is boxed between the accepted 3 and 5 in both x and y, with equality allowed on
		' every side. Vertices 7, 10 and 13 are boxed the same way by their own neighbours.
		If m_v(4).x > Me.Vertice(0, 3).x Then
			esito = False
		ElseIf m_v(4).x < Me.Vertice(0, 5).x Then
			esito = False
		ElseIf m_v(4).y > Me.Vertice(0, 3).y Then
			esito = False
		ElseIf m_v(4).y < Me.Vertice(0, 5).y Then
			esito = False
		End If
		' Vertices 5, 6, 11 and 12 have only an upper y bound, so nothing here stops them moving
		' down.
		If m_v(5).x > Me.Vertice(0, 4).x Then
			esito = False
		ElseIf m_v(5).x <= xm3 Then
			esito = False
		ElseIf m_v(5).y > Me.Vertice(0, 4).y Then
			esito = False
		End If
		If m_v(6).x < Me.Vertice(0, 7).x Then
			esito = False
		ElseIf m_v(6).x >= xm3 Then
			esito = False
		ElseIf m_v(6).y > Me.Vertice(0, 7).y Then
			esito = False
		End If
		If m_v(7).x < Me.Vertice(0, 8).x Then
			esito = False
		ElseIf m_v(7).x > Me.Vertice(0, 6).x Then
			esito = False
		ElseIf m_v(7).y > Me.Vertice(0, 8).y Then
			esito = False
		ElseIf m_v(7).y < Me.Vertice(0, 6).y Then
			esito = False
		End If
		If m_v(8).x > Me.Vertice(0, 7).x Then
			esito = False
		ElseIf m_v(8).x <= xm1 Then
			esito = False
		ElseIf m_v(8).y >= Me.Vertice(0, 1).y Then
			esito = False
		ElseIf m_v(8).y < Me.Vertice(0, 7).y Then
			esito = False
		End If
		If m_v(9).x < Me.Vertice(0, 10).x Then
			esito = False
		ElseIf m_v(9).x >= xm1 Then
			esito = False
		ElseIf m_v(9).y >= Me.Vertice(0, 1).y Then
			esito = False
		ElseIf m_v(9).y < Me.Vertice(0, 10).y Then
			esito = False
		End If
		If m_v(10).x < Me.Vertice(0, 11).x Then
			esito = False
		ElseIf m_v(10).x > Me.Vertice(0, 9).x Then
			esito = False
		ElseIf m_v(10).y > Me.Vertice(0, 9).y Then
			esito = False
		ElseIf m_v(10).y < Me.Vertice(0, 11).y Then
			esito = False
		End If
		If m_v(11).x > Me.Vertice(0, 10).x Then
			esito = False
		ElseIf m_v(11).x <= xm2 Then
			esito = False
		ElseIf m_v(11).y > Me.Vertice(0, 10).y Then
			esito = False
		End If
		If m_v(12).x < Me.Vertice(0, 13).x Then
			esito = False
		ElseIf m_v(12).x >= xm2 Then
			esito = False
		ElseIf m_v(12).y > Me.Vertice(0, 13).y Then
			esito = False
		End If
		If m_v(13).x > Me.Vertice(0, 12).x Then
			esito = False
		ElseIf m_v(13).x < Me.Vertice(0, 14).x Then
			esito = False
		ElseIf m_v(13).y > Me.Vertice(0, 14).y Then
			esito = False
		ElseIf m_v(13).y < Me.Vertice(0, 12).y Then
			esito = False
		End If
		If m_v(14).x > Me.Vertice(0, 13).x Then
			esito = False
		ElseIf m_v(14).x <= Me.Vertice(0, 15).x Then
			esito = False
		ElseIf m_v(14).y >= Me.Vertice(0, 0).y Then
			esito = False
		ElseIf m_v(14).y < Me.Vertice(0, 13).y Then
			esito = False
		End If
		If m_v(15).x >= Me.Vertice(0, 14).x Then
			esito = False
		ElseIf m_v(15).y >= Me.Vertice(0, 0).y Then
			esito = False
		ElseIf m_v(15).y < Me.Vertice(0, 13).y Then
			esito = False
		End If
		' The working copy is returned unchanged either way; PcImposta decides whether to keep it
		' or reload it.
		Return esito
	End Function

#Region " Implementazione di CadElemento.Modifica "
	Public Overrides ReadOnly Property PcNum() As Integer
		Get
			' There are sixteen control points, one per vertex, matching the indices SpostaVertice
			' accepts.
			Return m_v.Length
		End Get
	End Property

	Default Public Overrides ReadOnly Property PcVal(ByVal i As Integer) As G2dPunto
		Get
			' Handles report the accepted shape, not m_v, so they do not follow a preview move
			' until it is committed.
			Return Me.Vertice(0, i)
		End Get
	End Property

	''' <summary>
	''' Applies a move of control point i to pc. pdef True makes the move definitive; False only
	''' previews it. The result is False for an unknown index or for a move that breaks a bound in
	''' ControllaVertici.
	''' </summary>
	Public Overrides Function PcImposta(ByVal i As Integer, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean
		'aggancia il punto alla corrispondente snap, e applica eventuali vincoli alla modifica
		pc = pc.Arrotondato(2)

		'sposta il vertice
		If Not SpostaVertice(i, pc) Then Return False

		'Controllo degli spostamenti
		Dim esito As Boolean = ControllaVertici()

		' On a preview call m_v keeps the moved vertices even when esito is False, so
		' DisegnaElemento and Limiti show the tentative shape. The next call starts from that
		' state, while axes and bounds still come from the committed vertices.
		If pdef Then
			If esito Then
				'OK gli spostamenti sono compatibili
				ImpostaVertici(0, m_v)
			Else
				'errore negli spostamenti
				For j As Integer = 0 To m_v.Length - 1
					' Reloading every vertex from the accepted shape discards the whole linked
					' move, so a failed definitive edit leaves the element as it was.
					m_v(j) = Me.Vertice(0, j)
				Next
			End If
		End If

		Return esito
	End Function
#End Region

#Region " Implementazione di CadElemento.Snap "
	''' <summary> Numero di punti medi caratteristici. </summary>
	Public Overrides ReadOnly Property PmNum() As Integer
		Get
			' There is one midpoint per edge of the outline, sixteen in all.
			Return m_v.Length
		End Get
	End Property

	''' <summary> Punto medio caratteristico di indice i. </summary>
	Public Overrides ReadOnly Property PmVal(ByVal i As Integer) As G2dPunto
		Get
			' Edge i joins vertex i to i + 1, and the last edge wraps. At i = 15 the test 16 <= 15
			' fails, so the midpoint of 15 and 0 is returned. The points come from the accepted
			' vertices.
			If i + 1 <= Me.PmNum - 1 Then
				Return G2d.PuntoMedio(Me.Vertice(0, i), Me.Vertice(0, i + 1), 0.5)
			Else
				Return G2d.PuntoMedio(Me.Vertice(0, i), Me.Vertice(0, 0), 0.5)
			End If
		End Get
	End Property
#End Region

#Region " Implementazione di Cad.PrototipoElemento "

	''' <summary> Limiti dell'elemento nel sistema globale. </summary>
	Public Overrides Function Limiti(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dRett
		' Returns a box, in the reference frame, covering everything DisegnaElemento may draw: the
		' transformed outline box, each dimension, then the getto and data blocks. The dimensions
		' here must match the drawn ones in points, offsets and text, or the box would miss part
		' of the drawing.
		Dim dm As Double
		Dim ir, l_rf As G2dRett
		Dim st_q As CadStileQuota

		'Individuazione della lunghezza caratteristica ai fini del disegno
		ir = Me.Ingombro()
		' dm is an eighth of the mean box side and sets how far dimension lines stand off the
		' outline. Base 40 and height 60 give 0.5 * 100 / 8 = 6.25. A box with no size gives dm <=
		' 0, and the null rectangle is returned.
		dm = 0.5 * (ir.Base + ir.Altezza) / 8
		If dm <= 0 Then Return G2dRett.Nullo
		st_q = New CadStileQuota
		Me.CadImpostaStileQuota(st_q)
		' This is the same setting as in DisegnaElemento, so each measured dimension matches the
		' drawn one.
		st_q.DisegnaSoloTesto = False

		'Limiti effettivi
		ir.Trasforma(tr_rf)
		' l_rf starts as the transformed outline box and only grows as the corners of each
		' dimension's box are added.
		l_rf = ir
		If m_dquo Then
			'Copertura quote esterne
			Dim dist As Double
			Dim testo As String
			' The overall height runs from 5 up to 1 and is placed dm to the right of 1. Its text
			' is the length formatted by g_dp.UnitaMisura.
			dist = m_v(1).y - m_v(5).y
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			ir = Cad.LimitiQuota(dis, m_v(5), m_v(1), m_v(1).Traslato(dm, 0), Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, testo, tr_rf, st_q)
			l_rf.Includi(ir.PMin)
			l_rf.Includi(ir.PMax)

			dist = m_v(0).y - m_v(15).y
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			ir = Cad.LimitiQuota(dis, m_v(15), m_v(0), m_v(0).Traslato(-dm, 0), Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, testo, tr_rf, st_q)
			l_rf.Includi(ir.PMin)
			l_rf.Includi(ir.PMax)

			' The dimensions 15-14 and 14-9 sit dm above vertex 0, and 3-2 and 8-3 sit dm above 1.
			' The width 0-1 sits at 2 * dm so it clears that row.
			dist = m_v(14).x - m_v(15).x
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			ir = Cad.LimitiQuota(dis, m_v(14), m_v(15), m_v(0).Traslato(0, dm), Cad.TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, testo, tr_rf, st_q)
			l_rf.Includi(ir.PMin)
			l_rf.Includi(ir.PMax)

			dist = m_v(9).x - m_v(14).x
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			ir = Cad.LimitiQuota(dis, m_v(9), m_v(14), m_v(0).Traslato(0, dm), Cad.TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, testo, tr_rf, st_q)
			l_rf.Includi(ir.PMin)
			l_rf.Includi(ir.PMax)

			dist = m_v(2).x - m_v(3).x
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			ir = Cad.LimitiQuota(dis, m_v(3), m_v(2), m_v(1).Traslato(0, dm), Cad.TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, testo, tr_rf, st_q)
			l_rf.Includi(ir.PMin)
			l_rf.Includi(ir.PMax)

			dist = m_v(3).x - m_v(8).x
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			ir = Cad.LimitiQuota(dis, m_v(3), m_v(8), m_v(1).Traslato(0, dm), Cad.TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, testo, tr_rf, st_q)
			l_rf.Includi(ir.PMin)
			l_rf.Includi(ir.PMax)

			dist = m_v(1).x - m_v(0).x
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			ir = Cad.LimitiQuota(dis, m_v(0), m_v(1), m_v(1).Traslato(0, 2 * dm), Cad.TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, testo, tr_rf, st_q)
			l_rf.Includi(ir.PMin)
			l_rf.Includi(ir.PMax)

			' The remaining dimensions hang dm below the bottom vertices 11, 5, 12 and 6, except
			' the vertical 13-14, which is placed dm left of 15.
			dist = m_v(11).x - m_v(12).x
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			ir = Cad.LimitiQuota(dis, m_v(11), m_v(12), m_v(11).Traslato(0, -dm), Cad.TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, testo, tr_rf, st_q)
			l_rf.Includi(ir.PMin)
			l_rf.Includi(ir.PMax)

			dist = m_v(5).x - m_v(6).x
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			ir = Cad.LimitiQuota(dis, m_v(5), m_v(6), m_v(5).Traslato(0, -dm), Cad.TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, testo, tr_rf, st_q)
			l_rf.Includi(ir.PMin)
			l_rf.Includi(ir.PMax)

			dist = m_v(14).y - m_v(13).y
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			ir = Cad.LimitiQuota(dis, m_v(14), m_v(13), m_v(15).Traslato(-dm, 0), Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, testo, tr_rf, st_q)
			l_rf.Includi(ir.PMin)
			l_rf.Includi(ir.PMax)

			dist = m_v(13).x - m_v(14).x
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			ir = Cad.LimitiQuota(dis, m_v(14), m_v(13), m_v(12).Traslato(0, -dm), Cad.TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, testo, tr_rf, st_q)
			l_rf.Includi(ir.PMin)
			l_rf.Includi(ir.PMax)

			dist = m_v(9).x - m_v(10).x
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			ir = Cad.LimitiQuota(dis, m_v(10), m_v(9), m_v(11).Traslato(0, -dm), Cad.TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, testo, tr_rf, st_q)
			l_rf.Includi(ir.PMin)
			l_rf.Includi(ir.PMax)

			dist = m_v(7).x - m_v(8).x
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			ir = Cad.LimitiQuota(dis, m_v(8), m_v(7), m_v(6).Traslato(0, -dm), Cad.TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, testo, tr_rf, st_q)
			l_rf.Includi(ir.PMin)
			l_rf.Includi(ir.PMax)

			dist = m_v(3).x - m_v(4).x
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			ir = Cad.LimitiQuota(dis, m_v(4), m_v(3), m_v(5).Traslato(0, -dm), Cad.TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, testo, tr_rf, st_q)
			l_rf.Includi(ir.PMin)
			l_rf.Includi(ir.PMax)
		End If
		' The getto and data boxes are added to the same rectangle. The data block is offset by dm
		' plus two text heights, the offset DisegnaElemento also uses.
		If m_dgc Then LimitiGetto(dis, tr_rf, ist, l_rf)

		If m_ddat Then LimitiDati(dis, tr_rf, ist, l_rf, dm + 2 * st_q.Testo.Altezza)
		Return l_rf
	End Function
#End Region

#Region " Implementazione di CadElemento "

	Protected Overrides Sub DisegnaElemento(ByVal dis As MideVan.WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili, ByVal opzd As Cad.OpzDisegno)
		' Draws from m_v, so a preview move is visible. The getto is drawn first, then the hatched
		' outline over it, then dimensions and data, each only when its flag is set.
		Dim l_rf As G2dRett = Me.Ingombro()

		' The polygon takes the vertices in index order, the same order the midpoints in PmVal
		' follow.
		Dim pol As G2dPoligono = New G2dPoligono(m_v.Length)
		For i As Integer = 0 To m_v.Length - 1
			pol.Vertice(i) = m_v(i)
		Next

		'lunghezza caratteristica ai fini del disegno
		Dim dm As Double = 0.5 * (l_rf.Base + l_rf.Altezza) / 8
		' A box with no size stops the whole drawing here, outline included, which matches the
		' null box from Limiti.
		If dm <= 0 Then Return

		Dim st_t As CadStileTratto = New CadStileTratto
		Me.CadImpostaStileTratto(st_t)
		Dim st_r As CadStileRetino = New CadStileRetino
		Me.CadImpostaStileRetinoSezione(st_r)

		Dim st_q As CadStileQuota = New CadStileQuota
		Me.CadImpostaStileQuota(st_q)
		st_q.DisegnaSoloTesto = False

		If m_dgc Then Me.EseguiDisegnoGetto(dis, tr_rf, tr_fd, ist, opzd)

		'disegno del poligono nel sistema finito
		Cad.DisegnaPoligono(dis, pol, tr_rf, tr_fd, Color.Black, st_t, st_r, opzd)

		If m_dquo Then
			'disegno delle quote nel sistema finito
			Dim dist As Double, testo As String
			' Each dimension below has a twin in Limiti with the same points and offset; change
			' them together.
			dist = m_v(1).y - m_v(5).y
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			Cad.DisegnaQuota(dis, m_v(5), m_v(1), m_v(1).Traslato(dm, 0), testo, Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, st_q, opzd)

			dist = m_v(0).y - m_v(15).y
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			Cad.DisegnaQuota(dis, m_v(15), m_v(0), m_v(0).Traslato(-dm, 0), testo, Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, st_q, opzd)

			dist = m_v(14).x - m_v(15).x
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			Cad.DisegnaQuota(dis, m_v(14), m_v(15), m_v(0).Traslato(0, dm), testo, Cad.TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, st_q, opzd)

			dist = m_v(9).x - m_v(14).x
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			Cad.DisegnaQuota(dis, m_v(9), m_v(14), m_v(0).Traslato(0, dm), testo, Cad.TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, st_q, opzd)

			dist = m_v(2).x - m_v(3).x
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			Cad.DisegnaQuota(dis, m_v(3), m_v(2), m_v(1).Traslato(0, dm), testo, Cad.TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, st_q, opzd)

			dist = m_v(3).x - m_v(8).x
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			Cad.DisegnaQuota(dis, m_v(3), m_v(8), m_v(1).Traslato(0, dm), testo, Cad.TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, st_q, opzd)

			dist = m_v(1).x - m_v(0).x
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			Cad.DisegnaQuota(dis, m_v(0), m_v(1), m_v(1).Traslato(0, 2 * dm), testo, Cad.TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, st_q, opzd)

			dist = m_v(11).x - m_v(12).x
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			Cad.DisegnaQuota(dis, m_v(11), m_v(12), m_v(11).Traslato(0, -dm), testo, Cad.TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, st_q, opzd)

			dist = m_v(5).x - m_v(6).x
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			Cad.DisegnaQuota(dis, m_v(5), m_v(6), m_v(5).Traslato(0, -dm), testo, Cad.TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, st_q, opzd)

			dist = m_v(14).y - m_v(13).y
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			Cad.DisegnaQuota(dis, m_v(14), m_v(13), m_v(15).Traslato(-dm, 0), testo, Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, st_q, opzd)

			dist = m_v(13).x - m_v(14).x
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			Cad.DisegnaQuota(dis, m_v(14), m_v(13), m_v(12).Traslato(0, -dm), testo, Cad.TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, st_q, opzd)

			dist = m_v(9).x - m_v(10).x
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			Cad.DisegnaQuota(dis, m_v(10), m_v(9), m_v(11).Traslato(0, -dm), testo, Cad.TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, st_q, opzd)

			dist = m_v(7).x - m_v(8).x
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			Cad.DisegnaQuota(dis, m_v(8), m_v(7), m_v(6).Traslato(0, -dm), testo, Cad.TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, st_q, opzd)

			dist = m_v(3).x - m_v(4).x
			testo = g_dp.UnitaMisura.TestoNumero(dist, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
			Cad.DisegnaQuota(dis, m_v(4), m_v(3), m_v(5).Traslato(0, -dm), testo, Cad.TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, st_q, opzd)
		End If
		If m_ddat Then Me.EseguiDisegnoDati(dis, tr_rf, tr_fd, ist, opzd, dm + 2 * st_q.Testo.Altezza)
	End Sub

	''' <summary> Restituisce una copia dell'elemento. </summary>
	Public Overrides Function Clone() As CadElemento
		' Builds a new element from the same five constructor arguments. The working copy of this
		' instance, including any uncommitted preview move, is not passed on.
		Return New PrxSezTDoppiaSimmetrica(m_db, m_psez, m_dquo, m_ddat, m_dgc)
	End Function

#End Region

End Class
