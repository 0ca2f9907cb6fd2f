Imports System.Drawing

Public Module WGdi

	'Nomi delle unita di misura da utilizzare per il disegno (quelle della classe Graphics), piu´ Centimetri e Predefinita.
	<Serializable()> _
	Public Enum UMDisegno
		Predefinita
		Pixel
		Millimetri
		Centimetri
		Punti
		Pollici
	End Enum

	'Classe per la rappresentazione delle unita di misura con cui vengono rappresentati
	'Le coordinate nel sistema di riferimento e i testi
	<Serializable()> _
	Public Structure UnitaMisura
		Implements System.ICloneable

		''' <summary>
		''' Being a Structure, assignment already copies the value; Clone returns an equal,
		''' independent value.
		''' </summary>
		Private m_coord As UMDisegno		'Coordinate
		Private m_tes As UMDisegno			'Testo

		Public Shared ReadOnly Property FigureMmTestoMm() As UnitaMisura
			Get
				Return New UnitaMisura(UMDisegno.Millimetri, UMDisegno.Millimetri)
			End Get
		End Property

		Public Shared ReadOnly Property FigurePixTestoPix() As UnitaMisura
			Get
				Return New UnitaMisura(UMDisegno.Pixel, UMDisegno.Pixel)
			End Get
		End Property

		Public Shared ReadOnly Property FigurePredTestoPred() As UnitaMisura
			Get
				Return New UnitaMisura(UMDisegno.Predefinita, UMDisegno.Predefinita)
			End Get
		End Property

		Public Property Coordinate() As UMDisegno
			Get
				Return m_coord
			End Get
			Set(ByVal Value As UMDisegno)
				m_coord = Value
			End Set
		End Property

		Public Property Testo() As UMDisegno
			Get
				Return m_tes
			End Get
			Set(ByVal Value As UMDisegno)
				m_tes = Value
			End Set
		End Property

		Public Sub New(ByVal coord As UMDisegno, ByVal tes As UMDisegno)
			m_coord = coord
			m_tes = tes
		End Sub

		Private Function System_ICloneable_Clone() As Object Implements System.ICloneable.Clone
			Return Clone()
		End Function

		Public Function Clone() As UnitaMisura
			Return New UnitaMisura(m_coord, m_tes)
		End Function

		Public Overrides Function Equals(ByVal obj As Object) As Boolean
			If (Not (TypeOf obj Is UnitaMisura)) Then Return False
			Return (Equals(CType(obj, UnitaMisura)))
		End Function

		''' <summary>
		''' Value equality on both units. Equals(Object) returns False for anything that is not a
		''' UnitaMisura, including Nothing.
		''' </summary>
		Public Overloads Function Equals(ByVal p As UnitaMisura) As Boolean
			If (m_coord <> p.m_coord) Or (m_tes <> p.m_tes) Then Return False
			Return True
		End Function

	End Structure

	''' <summary>
	''' Reference system with Y growing upward and its origin at pixel (X0Pix, Y0Pix) of the page.
	''' The origin is kept both in pixels and in the page units of Unita. The Trasforma functions
	''' only translate and flip Y, with no scaling, so coordinates must already be in the matching
	''' unit.
	''' </summary>
	<Serializable()> _
	Public NotInheritable Class CambiaSisRif
		Implements System.ICloneable

		Private m_p0 As Point		'Origine in pixel
		Private m_p0tr As PointF	'Origine trasformata
		Private m_um As UMDisegno	'Unita´ di misura delle coordinate trasformate

		Public ReadOnly Property OriginePix() As Point
			Get
				Return m_p0
			End Get
		End Property

		Public ReadOnly Property X0Pix() As Integer
			Get
				Return m_p0.X
			End Get
		End Property

		Public ReadOnly Property Y0Pix() As Integer
			Get
				Return m_p0.Y
			End Get
		End Property

		Public ReadOnly Property Origine() As PointF
			Get
				Return m_p0tr
			End Get
		End Property

		Public ReadOnly Property X0() As Single
			Get
				Return m_p0tr.X
			End Get
		End Property

		Public ReadOnly Property Y0() As Single
			Get
				Return m_p0tr.Y
			End Get
		End Property

		Public ReadOnly Property Unita() As UMDisegno
			Get
				Return m_um
			End Get
		End Property

		Public Sub New(ByVal g As Graphics, ByVal x0pix As Integer, ByVal y0pix As Integer, ByVal um As UMDisegno)
			Imposta(g, x0pix, y0pix, um)
		End Sub

		Public Sub Imposta(ByVal g As Graphics, ByVal x0pix As Integer, ByVal y0pix As Integer, ByVal um As UMDisegno)
			Dim UMgc As System.Drawing.GraphicsUnit
			Dim PSgc As Single

			' For units other than pixels, g is switched to um only to convert the pixel origin,
			' and the page settings are restored before the result is stored. With Predefinita,
			' ImpostaPageTransform changes nothing, so the origin is converted in whatever unit g
			' already uses. The stored origin depends on the DPI of g at this call.
			If um <> UMDisegno.Pixel Then
				ImpostaPageTransform(g, um, UMgc, PSgc)
				With DimDaPixel(g, New Drawing.Size(x0pix, y0pix))
					' Restoring inside the With block does not affect the result, because
					' DimDaPixel has already been evaluated.
					RipristinaPageTransform(g, UMgc, PSgc)
					m_p0tr.X = .Width
					m_p0tr.Y = .Height
				End With
			Else
				m_p0tr.X = x0pix
				m_p0tr.Y = y0pix
			End If
			m_p0.X = x0pix
			m_p0.Y = y0pix
			m_um = um
		End Sub

		Public Function TrasformaDaGCPix(ByVal x As Integer, ByVal y As Integer) As Point
			' Inverse of TrasformaInGCPix. With origin (100, 400), page pixel (110, 380) gives
			' (10, 20).
			Return New Point(x - m_p0.X, m_p0.Y - y)
		End Function

		''' <summary>
		''' Example with origin (100, 400): (10, 20) becomes page pixel (110, 380), so increasing y
		''' moves up the page.
		''' </summary>
		Public Function TrasformaInGCPix(ByVal x As Integer, ByVal y As Integer) As Point
			Return New Point(x + m_p0.X, m_p0.Y - y)
		End Function

		Public Function TrasformaInGCPix(ByVal p As Point) As Point
			Return New Point(p.X + m_p0.X, m_p0.Y - p.Y)
		End Function

		Public Function TrasformaDaGC(ByVal x As Single, ByVal y As Single) As PointF
			Return New PointF(x - m_p0tr.X, m_p0tr.Y - y)
		End Function

		Public Function TrasformaInGC(ByVal x As Single, ByVal y As Single) As PointF
			Return New PointF(x + m_p0tr.X, m_p0tr.Y - y)
		End Function

		Public Function TrasformaInGC(ByVal p As PointF) As PointF
			Return New PointF(p.X + m_p0tr.X, m_p0tr.Y - p.Y)
		End Function

		Private Function System_ICloneable_Clone() As Object Implements System.ICloneable.Clone
			Return Clone()
		End Function

		Public Overloads Function Clone() As CambiaSisRif
			' MemberwiseClone makes a full copy here, because all fields are value types.
			Return CType(Me.MemberwiseClone(), CambiaSisRif)
		End Function

		''' <summary>
		''' Equal only when the pixel origin, the converted origin and the unit all match. The same
		''' pixel origin converted on devices with different DPI compares unequal.
		''' </summary>
		Public Overrides Function Equals(ByVal obj As Object) As Boolean
			If obj Is Nothing Then Return False
			If Not (TypeOf obj Is CambiaSisRif) Then Return False
			With CType(obj, CambiaSisRif)
				If Not m_p0.Equals(.m_p0) Then Return False
				If Not m_p0tr.Equals(.m_p0tr) Then Return False
				If m_um <> .m_um Then Return False
				Return True
			End With
		End Function

	End Class

#Region "Funzioni per la creazione di strutture dati del tipo Pen, Brush, Font, Path"

	'Crea un path di due segmenti di retta in coordinate pagina
	Public Function CreaArrayPointF(ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single) As PointF()
		Dim Tmp(2) As PointF

		Tmp(0) = New PointF(x0, y0)
		Tmp(1) = New PointF(x1, y1)
		Tmp(2) = New PointF(x2, y2)
		Return Tmp
	End Function

	'Crea un path di tre segmenti di retta in coordinate pagina
	Public Function CreaArrayPointF(ByVal x0 As Single, ByVal y0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal x3 As Single, ByVal y3 As Single) As PointF()
		Dim Tmp(3) As PointF

		Tmp(0) = New PointF(x0, y0)
		Tmp(1) = New PointF(x1, y1)
		Tmp(2) = New PointF(x2, y2)
		Tmp(3) = New PointF(x3, y3)
		Return Tmp
	End Function

	'Passando una Graphics e un valore UMDisegno, imposta unita´ di misura pagina e scala pagina.
	'Se il valore UMDisegno e´ Predefinita o non supportato lascia le impostazioni correnti
	Public Sub ImpostaPageTransform(ByVal g As System.Drawing.Graphics, ByVal umc As WGdi.UMDisegno, ByRef opu As System.Drawing.GraphicsUnit, ByRef ops As Single)
		opu = g.PageUnit
		ops = g.PageScale
		' Predefinita has no Case, so g keeps its current unit and scale.
		Select Case umc
			Case UMDisegno.Pixel
				g.PageUnit = GraphicsUnit.Pixel
				g.PageScale = 1
			Case UMDisegno.Millimetri
				g.PageUnit = GraphicsUnit.Millimeter
				g.PageScale = 1
			Case UMDisegno.Centimetri
				' Centimetres have no GraphicsUnit. Millimetres with PageScale 10 make one page
				' unit equal 10 mm, so a coordinate of 2.5 is 25 mm.
				g.PageUnit = GraphicsUnit.Millimeter
				g.PageScale = 10
			Case UMDisegno.Punti
				g.PageUnit = GraphicsUnit.Point
				g.PageScale = 1
			Case UMDisegno.Pollici
				g.PageUnit = GraphicsUnit.Inch
				g.PageScale = 1
		End Select
	End Sub

	'Passando una Graphics, le unita´ di misura pagina e la scala pagina, ripristina le
	'precedenti impostazioni
	Public Sub RipristinaPageTransform(ByVal g As System.Drawing.Graphics, ByVal opu As System.Drawing.GraphicsUnit, ByVal ops As Single)
		g.PageUnit = opu
		g.PageScale = ops
	End Sub

	'Misura una lunghezza espressa in millimetri in unita´ pagina
	Public Function DimDaMillimetri(ByVal g As System.Drawing.Graphics, ByVal lmm As Single) As Single
		Dim b As Single

		'Calcola le dimensioni in pagina
		Select Case g.PageUnit
			Case Drawing.GraphicsUnit.Display
				b = (lmm / 25.4F) * 75
			Case Drawing.GraphicsUnit.Document
				b = (lmm / 25.4F) * 300
			Case Drawing.GraphicsUnit.Inch
				b = lmm / 25.4F
			Case Drawing.GraphicsUnit.Millimeter
				b = lmm
			Case Drawing.GraphicsUnit.Pixel
				b = (lmm / 25.4F) * (0.5F * (g.DpiX + g.DpiY))
			Case Drawing.GraphicsUnit.Point
				b = (lmm / 25.4F) * 72
			Case Drawing.GraphicsUnit.World
				b = (lmm / 25.4F) * 100
		End Select
		'Trasforma in unita´ pagina applicando la scala
		b = b / g.PageScale
		Return b
	End Function

	'Misura una lunghezza espressa in pixel IN UNITA´ PAGINA (non e´ la normale misura in
	'pixel). E´ efficiente anche quando e´ g.PageUnit e la scala sono Pixel e 1
	Public Function DimDaPixel(ByVal g As System.Drawing.Graphics, ByVal lpix As Integer) As Single
		Dim b As Single

		If g.PageUnit = Drawing.GraphicsUnit.Pixel Then
			' On a pixel page only the scale matters: 10 px at PageScale 2 is 5 page units.
			Return lpix / g.PageScale
		End If
		'Calcola le dimensioni in pagina
		b = lpix / (0.5F * (g.DpiX + g.DpiY))
		Select Case g.PageUnit
			Case Drawing.GraphicsUnit.Display
				b = b * 75
			Case Drawing.GraphicsUnit.Document
				b = b * 300
			Case Drawing.GraphicsUnit.Millimeter
				b = b * 25.4F
			Case Drawing.GraphicsUnit.Point
				b = b * 72
			Case Drawing.GraphicsUnit.World
				b = b * 100
		End Select
		'Trasforma in unita´ pagina applicando la scala
		b = b / g.PageScale
		Return b
	End Function

	'Misura una coordinate puntuale espressa in pixel IN UNITA´ PAGINA (non e´ la normale misura in
	'pixel). E´ efficiente anche quando e´ g.PageUnit e la scala sono Pixel e 1
	Public Function DimDaPixel(ByVal g As System.Drawing.Graphics, ByVal p As System.Drawing.Point) As System.Drawing.PointF
		Dim k As Single

		If g.PageUnit = Drawing.GraphicsUnit.Pixel Then
			Return New PointF(p.X / g.PageScale, p.Y / g.PageScale)
		End If
		'Calcola le dimensioni in pagina
		k = 1 / (0.5F * (g.DpiX + g.DpiY))
		Select Case g.PageUnit
			Case Drawing.GraphicsUnit.Display
				k = k * 75
			Case Drawing.GraphicsUnit.Document
				k = k * 300
			Case Drawing.GraphicsUnit.Millimeter
				k = k * 25.4F
			Case Drawing.GraphicsUnit.Point
				k = k * 72
			Case Drawing.GraphicsUnit.World
				k = k * 100
		End Select
		'Trasforma in unita´ pagina applicando la scala
		k = k / g.PageScale
		Return New PointF(p.X * k, p.Y * k)
	End Function

	'Misura una grandezza superficiale espressa in pixel IN UNITA´ PAGINA (non e´ la normale misura in
	'pixel). E´ efficiente anche quando e´ g.PageUnit e la scala sono Pixel e 1
	Public Function DimDaPixel(ByVal g As System.Drawing.Graphics, ByVal s As System.Drawing.Size) As System.Drawing.SizeF
		Dim k As Single

		If g.PageUnit = Drawing.GraphicsUnit.Pixel Then
			Return New SizeF(s.Width / g.PageScale, s.Height / g.PageScale)
		End If
		'Calcola le dimensioni in pagina
		k = 1 / (0.5F * (g.DpiX + g.DpiY))
		Select Case g.PageUnit
			Case Drawing.GraphicsUnit.Display
				k = k * 75
			Case Drawing.GraphicsUnit.Document
				k = k * 300
			Case Drawing.GraphicsUnit.Millimeter
				k = k * 25.4F
			Case Drawing.GraphicsUnit.Point
				k = k * 72
			Case Drawing.GraphicsUnit.World
				k = k * 100
		End Select
		'Trasforma in unita´ pagina applicando la scala
		k = k / g.PageScale
		Return New SizeF(s.Width * k, s.Height * k)
	End Function

	'Misura una grandezza superficiale espressa in pixel IN UNITA´ PAGINA (non e´ la normale misura in
	'pixel). E´ efficiente anche quando e´ g.PageUnit e la scala sono Pixel e 1
	Public Function DimDaPixel(ByVal g As System.Drawing.Graphics, ByVal r As System.Drawing.Rectangle) As System.Drawing.RectangleF
		Dim k As Single

		If g.PageUnit = Drawing.GraphicsUnit.Pixel Then
			Return New RectangleF(r.X / g.PageScale, r.Y / g.PageScale, r.Width / g.PageScale, _
							r.Height / g.PageScale)
		End If
		'Calcola le dimensioni in pagina
		k = 1 / (0.5F * (g.DpiX + g.DpiY))
		Select Case g.PageUnit
			Case Drawing.GraphicsUnit.Display
				k = k * 75
			Case Drawing.GraphicsUnit.Document
				k = k * 300
			Case Drawing.GraphicsUnit.Millimeter
				k = k * 25.4F
			Case Drawing.GraphicsUnit.Point
				k = k * 72
			Case Drawing.GraphicsUnit.World
				k = k * 100
		End Select
		'Trasforma in unita´ pagina applicando la scala
		k = k / g.PageScale
		Return New RectangleF(r.X * k, r.Y * k, r.Width * k, r.Height * k)
	End Function

	'Cerca di ottenere le coordinate in pixel e´ efficiente anche quando g.PageUnit e la scala sono Pixel e 1
	Public Function DimInPixel(ByVal g As System.Drawing.Graphics, ByVal p As System.Drawing.PointF) As System.Drawing.Point
		Dim k As Single

		If g.PageUnit = Drawing.GraphicsUnit.Pixel Then
			Return New Point(Convert.ToInt32(p.X * g.PageScale), Convert.ToInt32(p.Y * g.PageScale))
		End If
		'Calcola le dimensioni pixel
		k = 0.5F * (g.DpiX + g.DpiY)
		Select Case g.PageUnit
			Case Drawing.GraphicsUnit.Display
				k = k / 75
			Case Drawing.GraphicsUnit.Document
				k = k / 300
			Case Drawing.GraphicsUnit.Millimeter
				k = k / 25.4F
			Case Drawing.GraphicsUnit.Point
				k = k / 72
			Case Drawing.GraphicsUnit.World
				k = k / 100
		End Select
		'Applica la scala
		k = k * g.PageScale
		' Convert.ToInt32 rounds to the nearest integer, with halves going to the even neighbour
		' (2.5 gives 2). It throws OverflowException outside the Integer range.
		Return New Point(Convert.ToInt32(p.X * k), Convert.ToInt32(p.Y * k))
	End Function

	'Misura le coordinate di un punto in pixel in una unita´ di misura pagina
	Public Function PuntoInPixel(ByVal p As System.Drawing.PointF, ByVal g As System.Drawing.Graphics, ByVal umc As WGdi.UMDisegno) As System.Drawing.Point
		Dim opu As System.Drawing.GraphicsUnit
		Dim ops As Single
		Dim tmp As Point

		' The page unit is switched only for the conversion and restored before returning. With
		' Predefinita the current unit of g is used.
		ImpostaPageTransform(g, umc, opu, ops)
		tmp = DimInPixel(g, p)
		RipristinaPageTransform(g, opu, ops)
		Return tmp
	End Function

	'Misura le coordinate in pixel di un punto nell'unita´ di misura pagina
	Public Function PuntoInUnita(ByVal p As System.Drawing.Point, ByVal g As System.Drawing.Graphics, ByVal umc As WGdi.UMDisegno) As System.Drawing.PointF
		Dim opu As System.Drawing.GraphicsUnit
		Dim ops As Single
		Dim tmp As PointF

		ImpostaPageTransform(g, umc, opu, ops)
		tmp = DimDaPixel(g, p)
		RipristinaPageTransform(g, opu, ops)
		Return tmp
	End Function

	'Ritorna false se l´intersezione tra clip e l´ext region della figura e´ non vuota,
	'altimenti ritorna true
	Public Function LimitiNulli(ByVal g As System.Drawing.Graphics) As Boolean
		Return g.IsVisibleClipEmpty
	End Function

	'Controlla se e´ violato il limite imposto da GDI+. In questo caso il clip e´ Infinite
	Public Function LimitiInfiniti(ByVal g As System.Drawing.Graphics) As Boolean
		With g
			' An infinite clip alone does not return True; the visible clip bounds must also be
			' wider than the threshold.
			If .Clip.IsInfinite(g) Then
				Return (.VisibleClipBounds.Width > 3.4028234E+35F)
			End If
			Return False
		End With
	End Function

	'Create una penna da disegno a colore unito, specificando colore e spessore
	Public Function CreaPennaColore(ByVal col As Color, ByVal spe As Single) As System.Drawing.Pen
		Return CreaPennaColore(col, spe, Drawing2D.DashStyle.Solid, Nothing, Drawing2D.LineJoin.Round, 1)
	End Function

	'Create una penna da disegno a colore unito, specificando colore e spessore
	'e impostando come astratto il tipo di tratto.
	'Passare Nothing come valore di dtr se TTr <> Dashstyle.Custom.
	Public Function CreaPennaColore(ByVal col As Color, ByVal spe As Single, ByVal ttr As Drawing2D.DashStyle, _
																					ByVal dtr() As Single) As Pen
		Return CreaPennaColore(col, spe, ttr, dtr, Drawing2D.LineJoin.Round, 1)
	End Function

	'Crea una penna con le caratteristiche espresse dall´utente.
	Public Function CreaPennaColore(ByVal col As Color, ByVal spe As Single, ByVal ttr As Drawing2D.DashStyle, _
																ByVal dtr() As Single, ByVal lj As Drawing2D.LineJoin, ByVal lml As Single) As Pen
		Dim Pen As Pen

		' A width of 0 or less falls back to the Pen default width of 1. The returned Pen belongs
		' to the caller, who must Dispose it.
		If spe > 0 Then
			Pen = New Pen(col, spe)
		Else
			Pen = New Pen(col)
		End If
		Pen.DashStyle = ttr
		' A Custom style without a dtr array falls back to Solid instead of leaving a Custom pen
		' with no pattern.
		If ttr = Drawing2D.DashStyle.Custom Then
			If Not dtr Is Nothing Then
				Pen.DashPattern = dtr
			Else
				Pen.DashStyle = Drawing2D.DashStyle.Solid	 'Imposto uno stile sicuro
			End If
		End If
		Pen.LineJoin = lj
		' MiterLimit only affects Miter joins. The shorter overloads pass Round joins with a limit
		' of 1.
		Pen.MiterLimit = lml
		Return Pen
	End Function

	'Create una penna con a motivo Hatch, specificando stile, colore e spessore
	Public Function CreaPennaMotivo(ByVal col As Color, ByVal spe As Single, ByVal hs As Drawing2D.HatchStyle) As System.Drawing.Pen
		Return CreaPennaMotivo(col, spe, hs, Drawing2D.DashStyle.Solid, Nothing, Drawing2D.LineJoin.Round, 1)
	End Function

	'Create una penna con a motivo Hatch, specificando stile, colore e spessore
	'e impostando come astratto il tipo di tratto.
	'Passare Nothing come valore di dtr se TTr <> Dashstyle.Custom.
	Public Function CreaPennaMotivo(ByVal col As Color, ByVal spe As Single, ByVal hs As Drawing2D.HatchStyle, _
									  ByVal ttr As Drawing2D.DashStyle, ByVal dtr() As Single) As System.Drawing.Pen
		Return CreaPennaMotivo(col, spe, hs, ttr, dtr, Drawing2D.LineJoin.Round, 1)
	End Function

	'Crea una penna con le caratteristiche espresse dall´utente.
	Public Function CreaPennaMotivo(ByVal col As Color, ByVal spe As Single, ByVal hs As Drawing2D.HatchStyle, _
									  ByVal ttr As Drawing2D.DashStyle, ByVal dtr() As Single, _
									  ByVal lj As Drawing2D.LineJoin, ByVal lml As Single) As System.Drawing.Pen
		Dim TmpBr As Brush
		Dim Pen As Pen

		' col is the hatch foreground. This HatchBrush constructor leaves the background black.
		TmpBr = New Drawing2D.HatchBrush(hs, col)
		If spe > 0 Then
			Pen = New Pen(TmpBr, spe)
		Else
			Pen = New Pen(TmpBr)
		End If
		Pen.DashStyle = ttr
		If ttr = Drawing2D.DashStyle.Custom Then
			If Not dtr Is Nothing Then
				Pen.DashPattern = dtr
			Else
				Pen.DashStyle = Drawing2D.DashStyle.Solid	 'Imposto uno stile sicuro
			End If
		End If
		Pen.LineJoin = lj
		Pen.MiterLimit = lml
		Return Pen
	End Function

	'Crea una penna per disegno con bordo di immagine, specificando immagine, stile e spessore
	Public Function CreaPennaImmagine(ByVal spe As Single, ByVal img As System.Drawing.Image) As Pen
		Return CreaPennaImmagine(spe, img, Drawing2D.DashStyle.Solid, Nothing, Drawing2D.LineJoin.Round, 1)
	End Function

	'Crea una penna per disegno con bordo di immagine, specificando immagine, stile, spessore
	'e impostando come astratto il tipo di tratto.
	'Passare Nothing come valore di dtr se TTr <> Dashstyle.Custom.
	Public Function CreaPennaImmagine(ByVal spe As Single, ByVal img As System.Drawing.Image, _
												ByVal ttr As Drawing2D.DashStyle, ByVal dtr() As Single) As System.Drawing.Pen
		Return CreaPennaImmagine(spe, img, ttr, dtr, Drawing2D.LineJoin.Round, 1)
	End Function

	'Crea una Pen con le caratteristiche espresse dall´utente.
	Public Function CreaPennaImmagine(ByVal spe As Single, ByVal img As System.Drawing.Image, _
											ByVal ttr As Drawing2D.DashStyle, ByVal dtr() As Single, _
											ByVal lj As Drawing2D.LineJoin, ByVal lml As Single) As System.Drawing.Pen
		Dim TmpBr As Brush						'Variabile d'appoggio
		Dim Pen As Pen			'Pennarello

		' The image is tiled along the stroke. TextureBrush throws if img is Nothing.
		TmpBr = New TextureBrush(img)
		If spe > 0 Then
			Pen = New Pen(TmpBr, spe)
		Else
			Pen = New Pen(TmpBr)
		End If
		Pen.DashStyle = ttr
		If ttr = Drawing2D.DashStyle.Custom Then
			If Not dtr Is Nothing Then
				Pen.DashPattern = dtr
			Else
				Pen.DashStyle = Drawing2D.DashStyle.Solid	 'Imposto uno stile sicuro
			End If
		End If
		Pen.LineJoin = lj
		Pen.MiterLimit = lml
		Return Pen
	End Function

	'Crea una penna da disegno con bordo brush, specificando brush e spessore
	Public Function CreaPennaPennello(ByVal spe As Single, ByVal br As Brush) As System.Drawing.Pen
		Return CreaPennaPennello(spe, br, Drawing2D.DashStyle.Solid, Nothing, Drawing2D.LineJoin.Round, 1)
	End Function

	'Crea una penna da disegno con bordo brush, specificando brush
	'spessore e impostando come astratto il tipo di tratto.
	'Passare Nothing come valore di dtr se TTr <> Dashstyle.Custom.
	Public Function CreaPennaPennello(ByVal spe As Single, ByVal br As Brush, _
												ByVal ttr As Drawing2D.DashStyle, ByVal dtr() As Single) As System.Drawing.Pen
		Return CreaPennaPennello(spe, br, ttr, dtr, Drawing2D.LineJoin.Round, 1)
	End Function

	'Crea una penna con le caratteristiche espresse dall´utente.
	Public Function CreaPennaPennello(ByVal spe As Single, ByVal br As Brush, _
												ByVal ttr As Drawing2D.DashStyle, ByVal dtr() As Single, _
												ByVal lj As Drawing2D.LineJoin, ByVal lml As Single) As System.Drawing.Pen
		' br is not disposed here and stays with the caller.
		Dim Pen As Pen

		If spe > 0 Then
			Pen = New Pen(br, spe)
		Else
			Pen = New Pen(br)
		End If
		Pen.DashStyle = ttr
		If ttr = Drawing2D.DashStyle.Custom Then
			If Not dtr Is Nothing Then
				Pen.DashPattern = dtr
			Else
				Pen.DashStyle = Drawing2D.DashStyle.Solid	 'Imposto uno stile sicuro
			End If
		End If
		Pen.LineJoin = lj
		Pen.MiterLimit = lml
		Return Pen
	End Function

	'Crea un pennello per disegnare con colore unito, specificando il colore.
	Public Function CreaPennelloColore(ByVal col As Color) As System.Drawing.Brush
		Return New SolidBrush(col)
	End Function

	'Crea un pennello per disegnare con motivo. 
	Public Function CreaPennelloMotivo(ByVal hs As Drawing2D.HatchStyle, ByVal col As Color) As System.Drawing.Brush
		' The Transparent background means only the hatch lines are painted.
		Return CreaPennelloMotivo(hs, col, Color.Transparent)
	End Function

	'Crea un pennello per disegnare con motivo. 
	Public Function CreaPennelloMotivo(ByVal hs As Drawing2D.HatchStyle, ByVal colfg As Color, ByVal colbg As System.Drawing.Color) As System.Drawing.Brush
		Return New Drawing2D.HatchBrush(hs, colfg, colbg)
	End Function

	'Crea un pennello per disegnare con immagine in tiling
	Public Function CreaPennelloImmagine(ByVal img As System.Drawing.Image) As System.Drawing.Brush
		Return CreaPennelloImmagine(img, 0.0F, 0.0F, 1.0F, 0.0F)
	End Function

	'Crea un pennello per disegnare con immagine in tiling. Applica una operazione di
	'posizionamento, scala e rotazione al brush
	Public Function CreaPennelloImmagine(ByVal img As System.Drawing.Image, ByVal x As Single, _
										ByVal y As Single, ByVal s As Single, ByVal a As Single) As System.Drawing.Brush
		Dim TextBrush As TextureBrush

		Try
			TextBrush = New TextureBrush(img)
			' Each step is prepended, so the final matrix applies rotation first, then scale, then
			' translation. The tile turns and scales about its own corner before being moved to
			' (x, y). The one-argument overload passes values that skip all three steps.
			If (x <> 0.0F) Or (y <> 0.0F) Then
				TextBrush.TranslateTransform(x, y, Drawing2D.MatrixOrder.Prepend)
			End If
			If s <> 1.0F Then
				TextBrush.ScaleTransform(s, s, Drawing2D.MatrixOrder.Prepend)
			End If
			If a <> 0.0F Then
				' The angle is negated because page Y grows downward, so a positive a turns the
				' texture counter-clockwise on screen.
				TextBrush.RotateTransform(-a, Drawing2D.MatrixOrder.Prepend)
			End If
			Return TextBrush
		Catch ex As Exception
			Return Nothing
		End Try
	End Function

	'Crea un pennello a sfumatura lineare tra due punti e due colori.
	Public Function CreaPennelloGradLin(ByVal x0 As Single, ByVal y0 As Single, ByVal c0 As System.Drawing.Color, _
											ByVal x1 As Single, ByVal y1 As Single, ByVal c1 As System.Drawing.Color) As System.Drawing.Brush
		Dim p0 As PointF
		Dim p1 As PointF
		Dim cm As Color
		Dim lbr As Drawing2D.LinearGradientBrush

		Dim d2 As Single

		Try
			p0 = New PointF(x0, y0)
			p1 = New PointF(x1, y1)
			d2 = (x1 - x0) * (x1 - x0) + (y1 - y0) * (y1 - y0)
			'Frustra problemi con sfumature troppo piccole o troppo grandi
			If (d2 < 1) OrElse (d2 > 160000) OrElse (c0.ToArgb = c1.ToArgb) Then
				cm = Col.ColoreMedio(c0, c1)
				Return New SolidBrush(cm)
			End If
			lbr = New Drawing2D.LinearGradientBrush(p0, p1, c0, c1)
			' TileFlipXY mirrors the gradient beyond the two points, so the fill runs back and
			' forth with no hard edge at each repeat.
			lbr.WrapMode = Drawing2D.WrapMode.TileFlipXY
			Return lbr
		Catch ex As Exception
			' If the gradient brush cannot be built, the same solid fallback is returned. Either
			' way the caller owns and disposes the Brush.
			cm = Col.ColoreMedio(c0, c1)
			Return New SolidBrush(cm)
		End Try
	End Function

#End Region

#Region "Funzioni per la creazione di strutture dati per testo e stringhe"

	'Crea un font passando il nome, l´altezza, l´unita´ di misura e i parametri
	'di stile.
	Public Function CreaFont(ByVal nf As String, ByVal alt As Single, ByVal um As WGdi.UMDisegno) As System.Drawing.Font
		Return CreaFont(nf, alt, um, False, False, False)
	End Function

	'Crea un font passando il nome, l´altezza, l´unita´ di misura e i parametri
	'di stile.
	Public Function CreaFont(ByVal nf As String, ByVal alt As Single, ByVal um As WGdi.UMDisegno, _
							ByVal gras As Boolean, ByVal cors As Boolean, ByVal sotln As Boolean) As System.Drawing.Font
		Dim FS As FontStyle
		Dim up As GraphicsUnit
		Dim kp As Single

		'Definisce lo stile
		FS = FontStyle.Regular
		If gras = True Then FS = FS Or FontStyle.Bold
		If cors = True Then FS = FS Or FontStyle.Italic
		If sotln = True Then FS = FS Or FontStyle.Underline
		'Crea il font passando Nome, Dimensioni, Stile e Unità
		Select Case um
			Case UMDisegno.Predefinita
				up = GraphicsUnit.Point
				kp = 1
			Case UMDisegno.Pixel
				up = GraphicsUnit.Pixel
				kp = 1
			Case UMDisegno.Millimetri
				up = GraphicsUnit.Millimeter
				kp = 1
			Case UMDisegno.Centimetri
				up = GraphicsUnit.Millimeter
				kp = 10
			Case UMDisegno.Punti
				up = GraphicsUnit.Point
				kp = 1
			Case UMDisegno.Pollici
				up = GraphicsUnit.Inch
				kp = 1
		End Select
		Return New Drawing.Font(nf, kp * alt, FS, up)
	End Function

	'Crea un string formato, prendendo come parametro l´allineamento relativo
	'Orizzontale e Verticale e specificando se applicare il trimming. In pratica
	'troncamento della stringa in caso di ristrettezze di spazio.
	Function CreaStringFormat(ByVal alor As Integer, ByVal alve As Integer, _
					ByVal tla As Boolean) As System.Drawing.StringFormat
		Dim stalig As StringAlignment
		Dim stalavpath As StringAlignment
		Dim strfor As Drawing.StringFormat

		' Horizontal sign: 0 is centre, negative is Far, positive is Near. The vertical sign below
		' runs the other way: positive is Far, negative is Near.
		Select Case alor
			Case 0
				stalig = StringAlignment.Center
			Case Is < 0
				stalig = StringAlignment.Far
			Case Is > 0
				stalig = StringAlignment.Near
		End Select
		Select Case alve
			Case 0
				stalavpath = StringAlignment.Center
			Case Is > 0
				stalavpath = StringAlignment.Far
			Case Is < 0
				stalavpath = StringAlignment.Near
		End Select
		'Crea lo stringformato
		' A copy: under Mono GenericTypographic is the one shared format that text boxes draw with,
		' so setting it here moved or hid their text.
		strfor = New StringFormat(StringFormat.GenericTypographic)
		strfor.Alignment = stalig
		strfor.LineAlignment = stalavpath
		' With tla True the text stays on one line and is cut to the layout area with an ellipsis.
		' With False it stays on one line with NoClip, so it may run outside the area.
		If tla = True Then		'Alignment to Layout Area (NoClip Compreso)
			' Assigning FormatFlags replaces the flags GenericTypographic starts with instead of
			' adding to them.
			strfor.FormatFlags = StringFormatFlags.NoWrap
			strfor.Trimming = StringTrimming.EllipsisCharacter
		Else					'Alignment Extended (NoClip)
			strfor.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
			strfor.Trimming = StringTrimming.None
		End If
		Return strfor
	End Function

#End Region

#Region "Funzioni per la definizione della area occupata da una stringa"


	'Calcola l'angolo in gradi di un vettore dato in coordinate pagina. Restituisce sempre un
	'valore compreso tra 0 (compreso) e 360 (escluso). Se l´origine del riferimento e´ in alto
	'a sinistra restituisce anche la direzione originale + 180
	Public Function AngoloVettoreGC(ByVal dx As Double, ByVal dy As Double) As Double
		Dim ang As Double

		ang = 0
		' Vertical vectors avoid the division by zero. dy > 0 points down the page and gives 270;
		' otherwise the result is 90, and a zero vector also gives 90.
		If dx = 0 Then
			If dy > 0 Then
				ang = 270
			Else
				ang = 90
			End If
		Else
			' Atan is negated because page Y grows downward. (1, -1), up and right on screen,
			' gives 45; (-1, -1) gives -45 + 180 = 135.
			ang = -Math.Atan(dy / dx) * 180 / Math.PI
			If dx < 0 Then
				ang += +180
			End If
			ang = (ang + 360) Mod 360
		End If
		Return ang

	End Function

	'Passando le coordinate di due punti in coordinate GC calcola l´angolo in radianti
	'compreso tra 0 (incluso) e 2PI (escluso).
	Public Function AngoloPuntiGC(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, _
														ByVal y1 As Double, Optional ByVal xc As Double = 0, Optional ByVal yc As Double = 0) As Double
		Dim cos As Double		 'Coseno
		Dim sen As Double		 'Ausiliaria intermedia
		Dim dst As Double       'Distanze al quadrato

		Dim ang As Double
		Dim yAng As Double
		Dim xAng As Double
		Dim yIni As Double
		Dim xIni As Double

		yAng = (y1 - yc)
		xAng = (x1 - xc)
		yIni = (y0 - yc)
		xIni = (x0 - xc)
		'Prodotto delle distanze
		dst = Math.Sqrt((yAng * yAng + xAng * xAng) * (yIni * yIni + xIni * xIni))
		'Se uno dei vettori e' nullo, allora e' nullo anche l'angolo
		If (dst <= Double.Epsilon) Then
			Return 0
		End If
		'Componente del valore intermedio ausiliario 
		sen = yAng * xIni - xAng * yIni
		'Normalizzazione del coseno
		cos = (yAng * yIni + xAng * xIni) / dst
		'Aggiustamento dell'angolo in casi estremi
		If (cos = 1) Then
			Return 0
		ElseIf (cos = -1) Then
			Return Math.PI
		End If
		'Calcolo
		ang = Math.Acos(cos)
		If (cos > 0) Then
			If (sen > 0) Then
				'I Quadrante
				Return ang
			ElseIf (sen < 0) Then
				'IV Quadrante
				Return (2 * Math.PI) - ang
			Else
				'Asse X positivo
				Return 0
			End If
		ElseIf (cos < 0) Then
			If (sen > 0) Then
				'II Quadrante
				Return ang
			ElseIf (sen < 0) Then
				'III Quadrante
				Return (2 * Math.PI) - ang
			Else
				'Asse X negativo
				Return (Math.PI)
			End If
		Else
			If (sen > 0) Then
				'Asse Y positivo
				Return (Math.PI) / _
				 2
			Else
				'Asse Y negativo
				Return (3 * Math.PI) / _
				 2
			End If
		End If
	End Function

	'Dato una stringa, un punto sull'area di disegno e un tipo di formattazione stringa calcola
	'surface interamente la stringa su una unica riga. Il punto in coordinate pagina individua
	'il Topleft dell'area di surface. A quest'area va aggiunta altra informazione per delimitare
	'effettivamente l'impronta della scritta
	Public Function RettangoloTestoGC(ByVal g As System.Drawing.Graphics, ByVal s As String, ByVal x0 As Single, _
									   ByVal y0 As Single, ByVal fo As System.Drawing.Font, ByVal sf As System.Drawing.StringFormat) As System.Drawing.RectangleF
		Dim rtxt As RectangleF

		rtxt = New RectangleF(x0, y0, 0, 0)
		' MeasureString returns only a size. The origin is then moved to match how DrawString
		' places aligned text around a point. Example: width 40 with Far alignment gives X = x0 -
		' 40, and Center gives x0 - 20.
		rtxt.Size = MisuraTesto(g, s, fo, rtxt.Location, sf)
		'Aggiunge informazione per delimitare il RectangleF
		If sf.Alignment = StringAlignment.Far Then
			rtxt.X = rtxt.X - rtxt.Width
		ElseIf sf.Alignment = StringAlignment.Center Then
			rtxt.X = rtxt.X - (0.5F * rtxt.Width)
		End If
		If sf.LineAlignment = StringAlignment.Far Then
			rtxt.Y = rtxt.Y - rtxt.Height
		ElseIf sf.LineAlignment = System.Drawing.StringAlignment.Center Then
			rtxt.Y = rtxt.Y - (0.5F * rtxt.Height)
		End If
		Return rtxt
	End Function

	'Dato una stringa, un punto sull'area di disegno e un tipo di formattazione stringa calcola
	'surface interamente la stringa su una unica riga. Il punto in coordinate pagina individua
	'il Topleft dell'area di surface. A quest'area va aggiunta altra informazione per delimitare
	'effettivamente l'impronta della scritta
	Public Function RettangoloTestoGC(ByVal g As System.Drawing.Graphics, ByVal s() As String, ByVal ns As Integer, ByVal x0 As Single, _
									   ByVal y0 As Single, ByVal fo As System.Drawing.Font, ByVal sf As System.Drawing.StringFormat) As System.Drawing.RectangleF
		Dim size As SizeF
		Dim rtxt As RectangleF
		Dim i As Integer

		size = New SizeF(0, 0)
		rtxt = New RectangleF(Convert.ToSingle(x0), Convert.ToSingle(y0), 0, 0)
		' ns must not exceed s.Length, and no line may be Nothing. The height is the sum of the
		' line heights and the width is that of the widest line.
		For i = 0 To ns - 1
			' Empty lines are measured as a space with width 0, so they still add a line height
			' but never widen the block.
			If s(i).Length > 0 Then
				size = MisuraTesto(g, s(i), fo, rtxt.Location, sf)
			Else
				size = MisuraTesto(g, " ", fo, rtxt.Location, sf)
				size.Width = 0
			End If
			rtxt.Height = rtxt.Height + size.Height
			If rtxt.Width < size.Width Then rtxt.Width = size.Width
		Next
		'Aggiunge informazione per delimitare il RectangleF
		If sf.Alignment = StringAlignment.Far Then
			rtxt.X = rtxt.X - rtxt.Width
		ElseIf sf.Alignment = StringAlignment.Center Then
			rtxt.X = rtxt.X - (0.5F * rtxt.Width)
		End If
		If sf.LineAlignment = StringAlignment.Far Then
			rtxt.Y = rtxt.Y - rtxt.Height
		ElseIf sf.LineAlignment = System.Drawing.StringAlignment.Center Then
			rtxt.Y = rtxt.Y - (0.5F * rtxt.Height)
		End If
		Return rtxt
	End Function

	' Restituisce il punto di ancoraggio del testo all'interno di una RectangleF
	' Utile nel caso serva accompagnare testo con linee di richiamo e simili
	Public Function PuntoTesto(ByVal ref As System.Drawing.RectangleF, ByVal sf As System.Drawing.StringFormat) As System.Drawing.PointF
		Dim pro As PointF

		' Inverse of the shift in RettangoloTestoGC: its rectangle with the same sf gives back the
		' original anchor point.
		pro = New PointF(ref.X, ref.Y)
		If sf.Alignment = StringAlignment.Far Then
			pro.X = pro.X + ref.Width
		ElseIf sf.Alignment = StringAlignment.Center Then
			pro.X = pro.X + (0.5F * ref.Width)
		End If
		If sf.LineAlignment = StringAlignment.Far Then
			pro.Y = pro.Y + ref.Height
		ElseIf sf.LineAlignment = StringAlignment.Center Then
			pro.Y = pro.Y + (0.5F * ref.Height)
		End If
		Return pro
	End Function

	'Dati un array di punti e l'array dei rispettivi colori, determina il punto centrale
	'e il suo colore usando i pesi quadratici inversi (peso ~ quadrato della distanza) dei
	'colori sul punto centrale. Nel caso che il punto centrale cada esattamente su uno dei
	'vertici restituisce quel solo colore.
	Sub ColoreCentrale(ByVal p() As PointF, ByVal c() As Color, ByRef pc As PointF, ByRef cc As Color)
		Dim d2 As Single
		Dim i As Integer
		Dim ca As Single
		Dim cr As Single
		Dim cg As Single
		Dim cb As Single
		Dim sp As Single

		' c must hold at least as many colours as p has points. An empty p gives Empty and
		' Transparent.
		If p.Length <= 0 Then
			pc = PointF.Empty
			cc = Drawing.Color.Transparent
			Exit Sub
		End If
		'Inizializza il punto di ancoraggio nella posizione del primo vertice
		pc = p(0)
		For i = 1 To p.Length - 1
			pc.X += p(i).X
			pc.Y += p(i).Y
		Next
		pc.X /= p.Length
		pc.Y /= p.Length
		'Calcola i pesi
		ca = 0
		cr = 0
		cg = 0
		cb = 0
		sp = 0
		' Each colour is weighted by 1/d² from the centre, so nearer vertices count more. Example:
		' (0,0) red and (4,0) blue give centre (2,0) and a weight of 1/4 each, an even mix.
		For i = 0 To p.Length - 1
			d2 = (pc.X - p(i).X) * (pc.X - p(i).X) + (pc.Y - p(i).Y) * (pc.Y - p(i).Y)
			' A vertex on the centre, as when all points coincide, would get an infinite weight.
			' Its colour is returned directly instead, which also keeps sp above zero.
			If d2 > Single.Epsilon Then
				'Non si e´ su un vertice
				d2 = 1 / d2
			Else
				'Si e´ su un vertice e lo restituisco direttamente
				cc = c(i)
				pc = p(i)
				Exit Sub
			End If
			ca += d2 * c(i).A
			cr += d2 * c(i).R
			cg += d2 * c(i).G
			cb += d2 * c(i).B
			sp += d2
		Next
		ca /= sp
		cr /= sp
		cg /= sp
		cb /= sp
		' The clamp stops Single rounding from pushing a channel past 255, which FromArgb rejects.
		ca = Math.Min(ca, 255)
		cr = Math.Min(cr, 255)
		cg = Math.Min(cg, 255)
		cb = Math.Min(cb, 255)
		cc = Drawing.Color.FromArgb(Convert.ToInt32(ca), Convert.ToInt32(cr), Convert.ToInt32(cg), Convert.ToInt32(cb))
	End Sub


	'Dato una string in coordinate GC crea il corrispondente path in coordinate pagina
	Public Function PathDaString(ByVal s As String, ByVal g As System.Drawing.Graphics, ByVal rect As System.Drawing.RectangleF, ByVal fo As System.Drawing.Font, ByVal sf As System.Drawing.StringFormat) As Drawing2D.GraphicsPath
		Dim pth As Drawing2D.GraphicsPath
		Dim fr As Single

		pth = New Drawing2D.GraphicsPath()
		' Font size in device pixels: 10 pt at 96 DPI is 13.33 px. It is rounded to whole pixels
		' and then converted to page units, so on a millimetre page 13 px becomes about 3.44 mm,
		' the emSize AddString expects.
		fr = g.DpiY * fo.SizeInPoints / 72.0F
		fr = DimDaPixel(g, Convert.ToInt32(fr))
		' A size that rounds to 0 px leaves the path empty instead of calling AddString.
		If fr > Single.Epsilon Then pth.AddString(s, fo.FontFamily, CInt(fo.Style), fr, rect, sf)
		Return pth
	End Function

	'Passato un valore di ContentAlignment effettua una traduzione sul Solo Allineamento Orizzontale in StringAlignment
	Public Function AllOrStringaDaContenuto(ByVal ca As System.Drawing.ContentAlignment) As System.Drawing.StringAlignment
		Select Case ca
			Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft
				Return StringAlignment.Near
			Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight
				Return StringAlignment.Far
			' Any value not listed, including the centre column, maps to Center.
			Case Else
				Return StringAlignment.Center
		End Select
	End Function

	'Passato un valore di ContentAlignment effettua una traduzione sul Solo Allineamento Verticale in StringAlignment
	Public Function AllVeStringaDaContenuto(ByVal ca As System.Drawing.ContentAlignment) As System.Drawing.StringAlignment
		Select Case ca
			Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight
				Return StringAlignment.Near
			Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight
				Return StringAlignment.Far
			Case Else
				Return StringAlignment.Center
		End Select
	End Function

	'Allinea un rettangolo di dimensioni Size con un ottetto definito dall'utente
	Public Function AllineaRettangolo(ByVal r As System.Drawing.Rectangle, ByVal s As System.Drawing.Size, ByVal a As System.Drawing.ContentAlignment) As System.Drawing.Rectangle
		Select Case a
			Case ContentAlignment.TopLeft
				Return New Rectangle(r.X, r.Y, s.Width, s.Height)
			Case ContentAlignment.TopCenter
				' Integer division truncates: centring width 5 in width 10 gives an offset of 2.
				' If s is larger than r the offset is negative and the result spills out on both
				' sides, e.g. (10 - 15) \ 2 = -2.
				Return New Rectangle(r.X + (r.Width - s.Width) \ 2, r.Y, s.Width, s.Height)
			Case ContentAlignment.TopRight
				Return New Rectangle(r.X + r.Width - s.Width, r.Y, s.Width, s.Height)
			Case ContentAlignment.MiddleLeft
				Return New Rectangle(r.X, r.Y + (r.Height - s.Height) \ 2, s.Width, s.Height)
			Case ContentAlignment.MiddleCenter
				Return New Rectangle(r.X + (r.Width - s.Width) \ 2, r.Y + (r.Height - s.Height) \ 2, s.Width, s.Height)
			Case ContentAlignment.MiddleRight
				Return New Rectangle(r.X + r.Width - s.Width, r.Y + (r.Height - s.Height) \ 2, s.Width, s.Height)
			Case ContentAlignment.BottomLeft
				Return New Rectangle(r.X, r.Y + r.Height - s.Height, s.Width, s.Height)
			Case ContentAlignment.BottomCenter
				Return New Rectangle(r.X + (r.Width - s.Width) \ 2, r.Y + r.Height - s.Height, s.Width, s.Height)
			Case ContentAlignment.BottomRight
				Return New Rectangle(r.X + r.Width - s.Width, r.Y + r.Height - s.Height, s.Width, s.Height)
			' A value outside the nine alignments returns r unchanged, not resized to s.
			Case Else
				Return r
		End Select
	End Function

#End Region

#Region "Funzioni per il disegno"

	'Metodo di utilita´ per il disegno di linee. Il tratto viene passato come una Pen
	'e le coordinate sono espresse in un qualunque sistema di riferimento. la Devicecoordinate
	'vanno passate come un Graphics g
	Public Sub Linea(ByVal g As System.Drawing.Graphics, ByVal cs As WGdi.CambiaSisRif, ByVal pn As System.Drawing.Pen, ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double)
		Dim pS0 As System.Drawing.PointF
		Dim pS1 As System.Drawing.PointF

		Dim up As System.Drawing.GraphicsUnit
		Dim ps As Single
		' Points are moved into the page system of cs before the page unit is switched. Drawing
		' must happen between ImpostaPageTransform and RipristinaPageTransform so the coordinates
		' are read in cs.Unita. Every drawing function below follows the same pattern.
		pS0 = cs.TrasformaInGC(Convert.ToSingle(x0), Convert.ToSingle(y0))
		pS1 = cs.TrasformaInGC(Convert.ToSingle(x1), Convert.ToSingle(y1))
		ImpostaPageTransform(g, cs.Unita, up, ps)
		g.DrawLine(pn, pS0, pS1)
		RipristinaPageTransform(g, up, ps)
	End Sub

	'Metodo di utilita´ per il disegno di un arco. Il tratto viene passato come una Pen
	'e le coordinate sono espresse in un qualunque sistema di riferimento. la Devicecoordinate
	'vanno passate come un Graphics g
	'(xc,yc) e´ il centro della circonferenza, (x0,y0) il punto finale e (x1,y1) il punto iniziale dell´arco
	Public Sub Arco(ByVal g As System.Drawing.Graphics, ByVal cs As WGdi.CambiaSisRif, ByVal pn As System.Drawing.Pen, ByVal xc As Double, ByVal yc As Double, ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double)
		Dim pSc As System.Drawing.PointF
		Dim pS0 As System.Drawing.PointF
		Dim pS1 As System.Drawing.PointF

		Dim R As Double  'Raggio della circonferenza generante
		Dim arg0 As Double 'Argomento del punto iniziale
		Dim arg1 As Double 'Ampiezza dell´arco
		Dim up As System.Drawing.GraphicsUnit
		Dim ps As Single
		pSc = cs.TrasformaInGC(Convert.ToSingle(xc), Convert.ToSingle(yc))
		pS0 = cs.TrasformaInGC(Convert.ToSingle(x0), Convert.ToSingle(y0))
		pS1 = cs.TrasformaInGC(Convert.ToSingle(x1), Convert.ToSingle(y1))
		'Calcola il raggio
		R = Math.Sqrt(((x0 - xc) * (x0 - xc)) + ((y0 - yc) * (y0 - yc)))
		If (Math.Abs(R) <= Single.Epsilon) OrElse (Math.Abs(R) >= Single.MaxValue) Then Exit Sub
		'Calcola l'argomento
		arg0 = AngoloPuntiGC(1, 0, pS1.X - pSc.X, pS1.Y - pSc.Y) * 180 / Math.PI
		' The sweep runs clockwise on screen from (x1,y1) to (x0,y0) and lies between 0 and 360
		' degrees. In the Y-up system of cs this draws the counter-clockwise arc from (x0,y0) to
		' (x1,y1). Only the direction of (x1,y1) is used, not its distance from the centre. If
		' both points lie in the same direction the sweep is 0, not a full circle.
		arg1 = AngoloPuntiGC(pS1.X, pS1.Y, pS0.X, pS0.Y, pSc.X, pSc.Y) * 180 / Math.PI
		ImpostaPageTransform(g, cs.Unita, up, ps)
		g.DrawArc(pn, Convert.ToSingle(pSc.X - R), Convert.ToSingle(pSc.Y - R), Convert.ToSingle(2 * R), Convert.ToSingle(2 * R), Convert.ToSingle(arg0), Convert.ToSingle(arg1))
		RipristinaPageTransform(g, up, ps)
	End Sub

	'Disegna una circonferenza espressa da centro e diametro in sistema di riferimento definito da cs
	'passando la Graphics g e le coordinate del centro in coordinate trasformate (come punto double)
	Public Sub CerchioBordo(ByVal g As System.Drawing.Graphics, ByVal cs As WGdi.CambiaSisRif, ByVal pn As System.Drawing.Pen, ByVal xc As Double, ByVal yc As Double, ByVal dia As Double)
		Dim pSc As System.Drawing.PointF
		Dim up As System.Drawing.GraphicsUnit
		Dim ps As Single
		Dim hDia As Single
		pSc = cs.TrasformaInGC(Convert.ToSingle(xc), Convert.ToSingle(yc))
		' dia is a diameter in cs units. The ellipse box starts half a diameter back on each axis
		' so the circle is centred on (xc, yc).
		hDia = 0.5F * Convert.ToSingle(dia)
		ImpostaPageTransform(g, cs.Unita, up, ps)
		' pn is not checked, and DrawEllipse throws ArgumentNullException when it is Nothing.
		g.DrawEllipse(pn, pSc.X - hDia, pSc.Y - hDia, Convert.ToSingle(dia), Convert.ToSingle(dia))
		RipristinaPageTransform(g, up, ps)
	End Sub

	'Disegna una circonferenza espressa da centro e diametro in sistema di riferimento definito da cs
	'passando la Graphics g e le coordinate del centro in coordinate trasformate (come punto double)
	Public Sub CerchioPieno(ByVal g As System.Drawing.Graphics, ByVal cs As WGdi.CambiaSisRif, ByVal br As System.Drawing.Brush, ByVal xc As Double, ByVal yc As Double, ByVal dia As Double)
		If br Is Nothing Then Exit Sub
		Dim pSc As System.Drawing.PointF
		Dim up As System.Drawing.GraphicsUnit
		Dim ps As Single
		Dim hDia As Single
		pSc = cs.TrasformaInGC(Convert.ToSingle(xc), Convert.ToSingle(yc))
		hDia = 0.5F * Convert.ToSingle(dia)
		ImpostaPageTransform(g, cs.Unita, up, ps)
		g.FillEllipse(br, pSc.X - hDia, pSc.Y - hDia, Convert.ToSingle(dia), Convert.ToSingle(dia))
		RipristinaPageTransform(g, up, ps)
	End Sub

	'Disegna una circonferenza espressa da centro e diametro in sistema di riferimento definito da cs
	'passando la Graphics g e le coordinate del centro in coordinate trasformate (come punto double)
	Public Sub Cerchio(ByVal g As System.Drawing.Graphics, ByVal cs As WGdi.CambiaSisRif, ByVal pn As System.Drawing.Pen, ByVal br As System.Drawing.Brush, ByVal xc As Double, ByVal yc As Double, ByVal dia As Double)
		Dim pSc As System.Drawing.PointF
		Dim up As System.Drawing.GraphicsUnit
		Dim ps As Single
		Dim hDia As Single

		' If either attribute is missing nothing is drawn, not even the part that was given.
		If pn Is Nothing OrElse br Is Nothing Then Exit Sub			'Controlla validita´ degli attributi grafici
		pSc = cs.TrasformaInGC(Convert.ToSingle(xc), Convert.ToSingle(yc))
		hDia = 0.5F * Convert.ToSingle(dia)
		ImpostaPageTransform(g, cs.Unita, up, ps)
		' The fill comes first so the outline stays on top of it.
		g.FillEllipse(br, pSc.X - hDia, pSc.Y - hDia, Convert.ToSingle(dia), Convert.ToSingle(dia))
		g.DrawEllipse(pn, pSc.X - hDia, pSc.Y - hDia, Convert.ToSingle(dia), Convert.ToSingle(dia))
		RipristinaPageTransform(g, up, ps)
	End Sub

	'Disegna un rettangolo espresso da due vertici opposti in sistema di riferimento definito da cs
	'passando la Graphics g e le coordinate in coordinate trasformate (come punto double)
	Public Sub RettangoloBordo(ByVal g As System.Drawing.Graphics, ByVal cs As WGdi.CambiaSisRif, ByVal pn As Pen, ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double)
		Dim p0 As System.Drawing.PointF
		Dim p1 As System.Drawing.PointF
		Dim up As System.Drawing.GraphicsUnit
		Dim ps As Single

		'Trasforma in coordinate pagina e metafile
		p0 = cs.TrasformaInGC(Convert.ToSingle(x0), Convert.ToSingle(y1))
		p1 = cs.TrasformaInGC(Convert.ToSingle(x1), Convert.ToSingle(y0))
		'Rettangolo di bordo
		ImpostaPageTransform(g, cs.Unita, up, ps)
		g.DrawRectangle(pn, p0.X, p0.Y, p1.X - p0.X, p1.Y - p0.Y)
		RipristinaPageTransform(g, up, ps)
	End Sub

	'Disegna un rettangolo expresso da due vertici opposti in coordinate trasformate
	Public Sub RettangoloPieno(ByVal g As System.Drawing.Graphics, ByVal cs As WGdi.CambiaSisRif, ByVal br As Brush, ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double)
		If br Is Nothing Then Exit Sub
		Dim p0 As System.Drawing.PointF
		Dim p1 As System.Drawing.PointF
		Dim up As System.Drawing.GraphicsUnit
		Dim ps As Single

		'Trasforma in coordinate pagina e metafile
		p0 = cs.TrasformaInGC(Convert.ToSingle(x0), Convert.ToSingle(y1))
		p1 = cs.TrasformaInGC(Convert.ToSingle(x1), Convert.ToSingle(y0))
		'Rettangolo
		ImpostaPageTransform(g, cs.Unita, up, ps)
		g.FillRectangle(br, p0.X, p0.Y, p1.X - p0.X, p1.Y - p0.Y)
		RipristinaPageTransform(g, up, ps)
	End Sub

	'Disegna un rettangolo expresso da due vertici opposti in coordinate trasformate 
	Public Sub Rettangolo(ByVal g As System.Drawing.Graphics, ByVal cs As WGdi.CambiaSisRif, ByVal pn As System.Drawing.Pen, ByVal br As System.Drawing.Brush, ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double)
		Dim p0 As System.Drawing.PointF
		Dim p1 As System.Drawing.PointF
		Dim up As System.Drawing.GraphicsUnit
		Dim ps As Single

		If pn Is Nothing OrElse br Is Nothing Then Exit Sub			'Controlla validita´ degli attributi grafici
		'Trasforma in coordinate pagina e metafile
		p0 = cs.TrasformaInGC(Convert.ToSingle(x0), Convert.ToSingle(y1))
		p1 = cs.TrasformaInGC(Convert.ToSingle(x1), Convert.ToSingle(y0))
		'Rettangolo
		ImpostaPageTransform(g, cs.Unita, up, ps)
		' The fill comes first so the border is not covered.
		g.FillRectangle(br, p0.X, p0.Y, p1.X - p0.X, p1.Y - p0.Y)
		g.DrawRectangle(pn, p0.X, p0.Y, p1.X - p0.X, p1.Y - p0.Y)
		RipristinaPageTransform(g, up, ps)
	End Sub

	'Disegna una linea poligonale aperta passando una UMDisegno, una Pen
	'e un array di punti, in cui le coordinate sono espresse nell'unita´ um.
	Public Sub PolilineaGC(ByVal g As System.Drawing.Graphics, ByVal um As WGdi.UMDisegno, _
												ByVal pn As Pen, ByVal pol() As PointF)
		Dim opu As GraphicsUnit
		Dim ops As Single

		ImpostaPageTransform(g, um, opu, ops)
		g.DrawLines(pn, pol)
		RipristinaPageTransform(g, opu, ops)
	End Sub

	'Disegna un Poligono di Bordo passando una UMDisegno, una Pen
	'e un array di punti, in cui le coordinate sono espresse nell'unita´ um.
	Public Sub PoligonoBordoGC(ByVal g As System.Drawing.Graphics, ByVal um As WGdi.UMDisegno, _
												ByVal pn As Pen, ByVal pol() As PointF)
		Dim opu As GraphicsUnit
		Dim ops As Single

		ImpostaPageTransform(g, um, opu, ops)
		g.DrawPolygon(pn, pol)
		RipristinaPageTransform(g, opu, ops)
	End Sub

	'Disegna un poligono pieno passando una UMDisegno, una Pen di Riempimento
	'e un array di punti, in cui le coordinate sono espresse nell'unita´ um.
	Public Sub PoligonoPienoGC(ByVal g As System.Drawing.Graphics, ByVal um As WGdi.UMDisegno, _
												ByVal br As Brush, ByVal pol() As PointF)
		Dim opu As GraphicsUnit
		Dim ops As Single

		If br Is Nothing Then Exit Sub
		ImpostaPageTransform(g, um, opu, ops)
		g.FillPolygon(br, pol)
		RipristinaPageTransform(g, opu, ops)
	End Sub

	'Disegna un poligono passando una UMDisegno, una Pen di Bordo, una Pen di Riempimento
	'e un array di punti, in cui le coordinate sono espresse nell'unita´ um.
	'Se la Pen o il Brush sono nulli non effettua alcuna operazione
	Public Sub PoligonoGC(ByVal g As System.Drawing.Graphics, ByVal um As WGdi.UMDisegno, _
												ByVal pn As Pen, ByVal br As Brush, ByVal pol() As PointF)
		Dim opu As GraphicsUnit
		Dim ops As Single

		If pn Is Nothing OrElse br Is Nothing Then Exit Sub			'Controlla validita´ degli attributi grafici
		ImpostaPageTransform(g, um, opu, ops)
		' The fill comes first so the border is not covered.
		g.FillPolygon(br, pol)
		g.DrawPolygon(pn, pol)
		RipristinaPageTransform(g, opu, ops)
	End Sub

	'Disegna un triangolo sfumato passando la Graphics, il Sistema di Riferimento Corrente, 
	'le Coordinate  e i Colori dei tre vertici. 
	Public Sub TriangoloSfumato(ByVal g As System.Drawing.Graphics, ByVal cs As WGdi.CambiaSisRif, _
								ByVal x1 As Double, ByVal y1 As Double, ByVal col1 As Color, _
								ByVal x2 As Double, ByVal y2 As Double, ByVal col2 As Color, _
								ByVal x3 As Double, ByVal y3 As Double, ByVal col3 As Color)
		Dim br As Brush
		Dim pth(2) As PointF
		Dim sur(2) As Color
		Dim pn As System.Drawing.Drawing2D.PathGradientBrush
		Dim cc As Color
		Dim pc As PointF
		Dim up As System.Drawing.GraphicsUnit
		Dim ps As Single

		pth(0) = cs.TrasformaInGC(Convert.ToSingle(x1), Convert.ToSingle(y1))
		pth(1) = cs.TrasformaInGC(Convert.ToSingle(x2), Convert.ToSingle(y2))
		pth(2) = cs.TrasformaInGC(Convert.ToSingle(x3), Convert.ToSingle(y3))
		sur(0) = col1
		sur(1) = col2
		sur(2) = col3
		br = Nothing
		Try
			' The edge takes the vertex colours and the middle takes the colour from
			' ColoreCentrale, so each vertex keeps its own colour.
			pn = New System.Drawing.Drawing2D.PathGradientBrush(pth)
			pn.SurroundColors = sur
			ColoreCentrale(pth, sur, pc, cc)
			pn.CenterPoint = pc
			pn.CenterColor = cc
			br = pn
		Catch ex As Exception
			Dim ccm As Color
			' If the gradient cannot be built, the triangle is filled with the mix of the three
			' colours.
			ccm = Col.ColoreMedio(Col.ColoreMedio(sur(0), sur(1)), sur(2))
			br = New SolidBrush(ccm)
		End Try
		ImpostaPageTransform(g, cs.Unita, up, ps)
		g.FillPolygon(br, pth)
		RipristinaPageTransform(g, up, ps)
		' br is created here in both branches, so it is disposed here.
		br.Dispose()

	End Sub

	'Disegna un triangolo pieno passando la Graphics, il Sistema di Riferimento Corrente, 
	'il Brush e le coordinate  dei tre vertici. 
	Public Sub TriangoloPieno(ByVal g As System.Drawing.Graphics, ByVal cs As WGdi.CambiaSisRif, _
														ByVal br As Brush, ByVal x1 As Double, ByVal y1 As Double, _
														ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double)
		Dim pth(2) As PointF
		Dim up As System.Drawing.GraphicsUnit
		Dim ps As Single

		If br Is Nothing Then Exit Sub
		pth(0) = cs.TrasformaInGC(Convert.ToSingle(x1), Convert.ToSingle(y1))
		pth(1) = cs.TrasformaInGC(Convert.ToSingle(x2), Convert.ToSingle(y2))
		pth(2) = cs.TrasformaInGC(Convert.ToSingle(x3), Convert.ToSingle(y3))
		ImpostaPageTransform(g, cs.Unita, up, ps)
		g.FillPolygon(br, pth)
		RipristinaPageTransform(g, up, ps)
	End Sub

	'Disegna il bordo di un triangolo. Passare come parametri la Graphics, il Sistema
	'di Riferimento Corrente, la Pen del bordo e le coordinate dei tre vertici.
	Public Sub TriangoloBordo(ByVal g As System.Drawing.Graphics, ByVal cs As WGdi.CambiaSisRif, ByVal pn As Pen,
														ByVal x1 As Double, ByVal y1 As Double, _
														ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double)
		Dim pth(2) As PointF
		Dim up As GraphicsUnit
		Dim ps As Single

		pth(0) = cs.TrasformaInGC(Convert.ToSingle(x1), Convert.ToSingle(y1))
		pth(1) = cs.TrasformaInGC(Convert.ToSingle(x2), Convert.ToSingle(y2))
		pth(2) = cs.TrasformaInGC(Convert.ToSingle(x3), Convert.ToSingle(y3))
		ImpostaPageTransform(g, cs.Unita, up, ps)
		g.DrawPolygon(pn, pth)
		RipristinaPageTransform(g, up, ps)
	End Sub

	'Disegna un rettangolo sfumato passando la Graphics, il Sistema di Riferimento Corrente, 
	'le Coordinate  e i Colori dei due vertici opposti e l´orientamento della sfumatura.. 
	Public Sub RettangoloSfumato(ByVal g As System.Drawing.Graphics, ByVal cs As WGdi.CambiaSisRif, _
									ByVal x0 As Double, ByVal y0 As Double, ByVal col0 As Color, _
									ByVal x1 As Double, ByVal y1 As Double, ByVal col1 As Color, Optional ByVal oriz As Boolean = True)
		Dim br As Brush
		Dim pr As RectangleF
		Dim p0 As PointF
		Dim p1 As PointF
		Dim up As System.Drawing.GraphicsUnit
		Dim ps As Single

		p0 = cs.TrasformaInGC(Convert.ToSingle(x0), Convert.ToSingle(y1))
		p1 = cs.TrasformaInGC(Convert.ToSingle(x1), Convert.ToSingle(y0))
		' The gradient rectangle is the drawn rectangle, so col0 sits on the left edge, or the top
		' edge when oriz is False, and col1 on the opposite edge. A zero width or height makes the
		' LinearGradientBrush constructor throw ArgumentException, which is not caught here.
		pr = New RectangleF(p0.X, p0.Y, p1.X - p0.X, p1.Y - p0.Y)
		If oriz Then
			br = New Drawing2D.LinearGradientBrush(pr, col0, col1, Drawing2D.LinearGradientMode.Horizontal)
		Else
			br = New Drawing2D.LinearGradientBrush(pr, col0, col1, Drawing2D.LinearGradientMode.Vertical)
		End If
		ImpostaPageTransform(g, cs.Unita, up, ps)
		g.FillRectangle(br, pr)
		RipristinaPageTransform(g, up, ps)
		' The gradient brush is created here, so it is disposed here.
		br.Dispose()
	End Sub

	'Disegna un quadrilatero sfumato. Passare come parametri la Graphics, il Sistema
	'di Riferimento Corrente, i Colori e le Coordinate dei quattro vertici.
	Public Sub QuadrilateroSfumato(ByVal g As System.Drawing.Graphics, ByVal cs As WGdi.CambiaSisRif, _
				ByVal x1 As Double, ByVal y1 As Double, ByVal col1 As Color, _
				ByVal x2 As Double, ByVal y2 As Double, ByVal col2 As Color, _
				ByVal x3 As Double, ByVal y3 As Double, ByVal col3 As Color, _
				ByVal x4 As Double, ByVal y4 As Double, ByVal col4 As Color)
		Dim br As Brush
		Dim pth(3) As PointF
		Dim sur(3) As Color
		Dim pn As System.Drawing.Drawing2D.PathGradientBrush
		Dim cc As Color
		Dim pc As PointF
		Dim up As System.Drawing.GraphicsUnit
		Dim ps As Single

		pth(0) = cs.TrasformaInGC(Convert.ToSingle(x1), Convert.ToSingle(y1))
		pth(1) = cs.TrasformaInGC(Convert.ToSingle(x2), Convert.ToSingle(y2))
		pth(2) = cs.TrasformaInGC(Convert.ToSingle(x3), Convert.ToSingle(y3))
		pth(3) = cs.TrasformaInGC(Convert.ToSingle(x4), Convert.ToSingle(y4))
		sur(0) = col1
		sur(1) = col2
		sur(2) = col3
		sur(3) = col4
		br = Nothing
		Try
			pn = New System.Drawing.Drawing2D.PathGradientBrush(pth)
			pn.SurroundColors = sur
			ColoreCentrale(pth, sur, pc, cc)
			pn.CenterPoint = pc
			pn.CenterColor = cc
			br = pn
		Catch ex As Exception
			Dim ccm0 As Color
			Dim ccm1 As Color
			Dim ccm As Color
			' The fallback mixes the colours pairwise, (1,2) and (3,4), then mixes the two
			' results.
			ccm0 = Col.ColoreMedio(sur(0), sur(1))
			ccm1 = Col.ColoreMedio(sur(2), sur(3))
			ccm = Col.ColoreMedio(ccm0, ccm1)
			br = New SolidBrush(ccm)
		End Try
		ImpostaPageTransform(g, cs.Unita, up, ps)
		g.FillPolygon(br, pth)
		RipristinaPageTransform(g, up, ps)
		br.Dispose()

	End Sub

	'Disegna un Quadrilatero pieno passando la Graphics, il Sistema di Riferimento Corrente, 
	'il Brush e le coordinate  dei quattro vertici. 
	Public Sub QuadrilateroPieno(ByVal g As System.Drawing.Graphics, ByVal cs As WGdi.CambiaSisRif, _
														ByVal br As Brush, ByVal x1 As Double, ByVal y1 As Double, _
														ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double, _
														ByVal x4 As Double, ByVal y4 As Double)
		Dim pth(3) As PointF
		Dim up As GraphicsUnit
		Dim ps As Single

		If br Is Nothing Then Exit Sub
		pth(0) = cs.TrasformaInGC(Convert.ToSingle(x1), Convert.ToSingle(y1))
		pth(1) = cs.TrasformaInGC(Convert.ToSingle(x2), Convert.ToSingle(y2))
		pth(2) = cs.TrasformaInGC(Convert.ToSingle(x3), Convert.ToSingle(y3))
		pth(3) = cs.TrasformaInGC(Convert.ToSingle(x4), Convert.ToSingle(y4))
		ImpostaPageTransform(g, cs.Unita, up, ps)
		g.FillPolygon(br, pth)
		RipristinaPageTransform(g, up, ps)
	End Sub

	'Disegna il bordo di un quadrilatero passando la Graphics, il Sistema di Riferimento Corrente, 
	'la Pen e le coordinate  dei quattro vertici. 
	Public Sub QuadrilateroBordo(ByVal g As System.Drawing.Graphics, ByVal cs As WGdi.CambiaSisRif, _
														ByVal pn As Pen, ByVal x1 As Double, ByVal y1 As Double, _
														ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double, _
														ByVal x4 As Double, ByVal y4 As Double)
		Dim pth(3) As PointF
		Dim up As GraphicsUnit
		Dim ps As Single

		pth(0) = cs.TrasformaInGC(Convert.ToSingle(x1), Convert.ToSingle(y1))
		pth(1) = cs.TrasformaInGC(Convert.ToSingle(x2), Convert.ToSingle(y2))
		pth(2) = cs.TrasformaInGC(Convert.ToSingle(x3), Convert.ToSingle(y3))
		pth(3) = cs.TrasformaInGC(Convert.ToSingle(x4), Convert.ToSingle(y4))
		ImpostaPageTransform(g, cs.Unita, up, ps)
		g.DrawPolygon(pn, pth)
		RipristinaPageTransform(g, up, ps)
	End Sub

	'Disegna una stringa testuale con le caratteristiche date nel punto passato come parametro.
	'Impostare a Nothing il Pen per indicare che non si vuole il bordo esternamente al testo
	'Impostare a Nothing il Brush per indicare che non si vuole sfumato dietro al testo
	Public Sub Testo(ByVal g As System.Drawing.Graphics, ByVal cs As WGdi.CambiaSisRif, ByVal fo As System.Drawing.Font, ByVal sf As System.Drawing.StringFormat, _
							 ByVal br_txt As System.Drawing.Brush, ByVal br_sfo As System.Drawing.Brush, ByVal pn_con As System.Drawing.Pen, _
							 ByVal x0 As Double, ByVal y0 As Double, _
							 ByVal stringa As String)
		Dim tmp As PointF

		' Font.Height is the line spacing in whole pixels. A font whose height is 0 draws nothing.
		If fo.Height <= 0 OrElse fo.Height >= Integer.MaxValue Then Exit Sub
		tmp = cs.TrasformaInGC(Convert.ToSingle(x0), Convert.ToSingle(y0))
		DisegnaTestoGC(g, cs.Unita, fo, sf, br_txt, br_sfo, pn_con, tmp, stringa)
	End Sub

	'Disegna una stringa testuale con le caratteristiche date nel punto passato come parametro e
	'rispettando l´allineamento scelto. Viene utilizzato per alcuni tipi di testo
	'- coordinate di sommita di icone, simboli e testi
	'- punti estremi delle quote
	Public Sub TestoPunto(ByVal g As System.Drawing.Graphics, ByVal cs As WGdi.CambiaSisRif, ByVal fo As System.Drawing.Font, ByVal sf As System.Drawing.StringFormat, _
							 ByVal br_txt As System.Drawing.Brush, ByVal br_sfo As System.Drawing.Brush, ByVal pn_con As System.Drawing.Pen, _
							 ByVal x0 As Double, ByVal y0 As Double, ByVal ang As Double, _
							 ByVal stringa As String)
		Dim tmp As PointF
		Dim mat As Drawing2D.Matrix

		' A NaN coordinate or angle draws nothing.
		If Double.IsNaN(x0) OrElse Double.IsNaN(y0) OrElse Double.IsNaN(ang) Then Exit Sub
		If fo.Height <= 0 OrElse fo.Height >= Integer.MaxValue Then Exit Sub
		tmp = cs.TrasformaInGC(Convert.ToSingle(x0), Convert.ToSingle(y0))
		Try
			If ang <> 0 Then
				' The world transform is saved, the origin is moved to the anchor, and the text is
				' drawn at (0, 0). The rotation is prepended, so it happens before the
				' translation, that is around the anchor. It is negated so a positive ang turns
				' counter-clockwise on screen. The translation is read in cs.Unita because
				' DisegnaTestoGC switches g to that unit before drawing.
				mat = g.Transform
				g.TranslateTransform(tmp.X, tmp.Y)
				g.RotateTransform(-Convert.ToSingle(ang), Drawing2D.MatrixOrder.Prepend)
				DisegnaTestoGC(g, cs.Unita, fo, sf, br_txt, br_sfo, pn_con, New PointF(0, 0), stringa)
				' The saved matrix is put back so later drawing is not rotated.
				g.Transform = mat
			Else
				DisegnaTestoGC(g, cs.Unita, fo, sf, br_txt, br_sfo, pn_con, tmp, stringa)
			End If
		Catch ex As Exception

		End Try
	End Sub

	'Disegna una stringa testuale con le caratteristiche date all´interno del rettangolo individuato
	'da sf e cs, il punto di partenza del testo e´ l´upper left del rettangolo se i parametri
	'formato sono sinistra ed altoadx
	'Viene utilizzato per alcuni tipi di testo
	'- coordinate di sommita di icone, simboli e testi
	'- punti estremi delle quote
	Public Sub TestoRettangolo(ByVal g As System.Drawing.Graphics, ByVal cs As WGdi.CambiaSisRif, ByVal fo As System.Drawing.Font, ByVal sf As System.Drawing.StringFormat, _
						 ByVal br_txt As System.Drawing.Brush, _
						 ByVal x0 As Double, ByVal y0 As Double, ByVal bas As Double, ByVal alt As Double, ByVal ang As Double, _
						 ByVal stringa As String)
		Dim tmp As PointF
		Dim rtmp As RectangleF
		Dim mat As Drawing2D.Matrix

		If Double.IsNaN(x0) OrElse Double.IsNaN(y0) OrElse Double.IsNaN(bas) OrElse Double.IsNaN(alt) OrElse Double.IsNaN(ang) Then Exit Sub
		If fo.Height <= 0 OrElse fo.Height >= Integer.MaxValue Then Exit Sub
		tmp = cs.TrasformaInGC(Convert.ToSingle(x0), Convert.ToSingle(y0))
		Try
			If ang <> 0 Then
				' The box lies above the anchor, from -alt to 0 in the rotated system, so (x0, y0)
				' is its lower-left corner in the Y-up system of cs.
				rtmp = New RectangleF(0, -Convert.ToSingle(alt), Convert.ToSingle(bas), Convert.ToSingle(alt))
				mat = g.Transform
				g.TranslateTransform(tmp.X, tmp.Y)
				g.RotateTransform(-Convert.ToSingle(ang), Drawing2D.MatrixOrder.Prepend)
				DisegnaTestoGC(g, cs.Unita, fo, sf, br_txt, rtmp, stringa)
				g.Transform = mat
			Else
				' Same box without rotation: its top is at tmp.Y - alt.
				rtmp = New RectangleF(tmp.X, tmp.Y - Convert.ToSingle(alt), Convert.ToSingle(bas), Convert.ToSingle(alt))
				DisegnaTestoGC(g, cs.Unita, fo, sf, br_txt, rtmp, stringa)
			End If
		Catch ex As Exception

		End Try
	End Sub

	'Disegna un gruppo di stringhe testuali a partire dal punto passato come parametro,
	'rispettando l´allineamento scelto e l´eventuale rotazione.
	Public Sub TestiPunto(ByVal g As System.Drawing.Graphics, ByVal cs As WGdi.CambiaSisRif, ByVal fo As System.Drawing.Font, ByVal sf As System.Drawing.StringFormat, _
							 ByVal br_txt As System.Drawing.Brush, ByVal br_sfo As System.Drawing.Brush, ByVal pn_con As System.Drawing.Pen, _
							 ByVal x0 As Double, ByVal y0 As Double, ByVal ang As Double, _
							 ByVal stringhe() As String, Optional ByVal numrig As Integer = -1)
		Dim tmp As PointF
		Dim mat As Drawing2D.Matrix

		If Double.IsNaN(x0) OrElse Double.IsNaN(y0) OrElse Double.IsNaN(ang) Then Exit Sub
		If fo.Height <= 0 OrElse fo.Height >= Integer.MaxValue Then Exit Sub
		' A numrig below 0 means all strings, and 0 draws nothing.
		If numrig < 0 Then numrig = stringhe.Length
		If numrig = 0 Then Exit Sub
		tmp = cs.TrasformaInGC(Convert.ToSingle(x0), Convert.ToSingle(y0))
		Try
			If ang <> 0 Then
				mat = g.Transform
				g.TranslateTransform(tmp.X, tmp.Y)
				g.RotateTransform(-Convert.ToSingle(ang), Drawing2D.MatrixOrder.Prepend)
				DisegnaTestiGC(g, cs.Unita, fo, sf, br_txt, br_sfo, pn_con, New PointF(0, 0), stringhe, numrig)
				g.Transform = mat
			Else
				DisegnaTestiGC(g, cs.Unita, fo, sf, br_txt, br_sfo, pn_con, tmp, stringhe, numrig)
			End If
		Catch ex As Exception

		End Try
	End Sub

	'Disegna in un´area su GC passata come parametro una Image ridimensionata al minimo
	'necessario a contenerla senza crop e centrata
	Public Sub ImmagineCentrataMm(ByVal g As System.Drawing.Graphics, ByVal img As System.Drawing.Image, ByVal ret As RectangleF)
		Dim nH As Single
		Dim nW As Single
		Dim nR As Single
		Dim np As RectangleF

		nH = Convert.ToSingle(img.Height) / ret.Height
		nW = Convert.ToSingle(img.Width) / ret.Width
		' The larger ratio is used so the image fits on both axes and keeps its aspect. Example: a
		' 200×100 image in a 50×50 area gives ratios 2 and 4; with 4 it becomes 50×25 and is moved
		' down 12.5 to be centred. Image sizes are in pixels and ret is in page units, so only
		' their ratio matters.
		nR = Math.Max(nH, nW)
		np = New RectangleF(ret.X, ret.Y, ret.Width, ret.Height)
		np.Width = img.Width / nR
		np.X = np.X + (0.5F * (ret.Width - np.Width))
		np.Height = img.Height / nR
		np.Y = np.Y + (0.5F * (ret.Height - np.Height))
		g.DrawImage(img, np)
	End Sub

	'Disegna in un´area su GC in pixel una Image ridimensionata al minimo
	'necessario a contenerla senza crop e centrata. Possibile problema quando metafile e GC sono della
	'stessa modalita´ visto che le unita´ pagina del Bitmap sono espresse in pixel rispetto la
	'risoluzione di default del sistema. (Funzione copiata dalla precedente rettangolo espresso in
	'unita´ pagina).
	Public Sub ImmagineCentrataPix(ByVal g As System.Drawing.Graphics, ByVal img As System.Drawing.Image, ByVal ret As Rectangle)
		Dim nH As Single
		Dim nW As Single
		Dim nR As Single
		Dim np As RectangleF

		nH = Convert.ToSingle(img.Height) / ret.Height
		nW = Convert.ToSingle(img.Width) / ret.Width
		nR = Math.Max(nH, nW)
		np = New RectangleF(ret.X, ret.Y, ret.Width, ret.Height)
		np.Width = img.Width / nR
		np.X = np.X + (0.5F * (ret.Width - np.Width))
		np.Height = img.Height / nR
		np.Y = np.Y + (0.5F * (ret.Height - np.Height))
		g.DrawImage(img, np)
	End Sub

	'Disegna in un´area su GC in pixel una Image nella dimensione originale e centrata.
	'Non e´ robusta. Utilizzare solo se si deve disegnare su una area predefinita con
	'dimensioni sicure.
	Public Sub ImmagineAlCentroPix(ByVal g As System.Drawing.Graphics, ByVal img As System.Drawing.Image, ByVal ret As Rectangle)
		Dim rw As Integer
		Dim rh As Integer
		Dim k0 As Single
		Dim k1 As Single
		Dim x0 As Integer
		Dim y0 As Integer
		If (ret.Width < 1) OrElse (ret.Height < 1) Then Exit Sub
		If (img.Width < 1) OrElse (img.Height < 1) Then Exit Sub

		' This is the size the image has when DrawImage places it at its own resolution: a 600 px
		' wide image at 300 DPI covers 192 px on a 96 DPI device. An image larger than ret gets a
		' negative offset and is not clipped here.
		k0 = g.DpiX / Risoluzione(img).Width
		k1 = g.DpiY / Risoluzione(img).Height
		rw = Convert.ToInt32(img.Width * k0)
		rh = Convert.ToInt32(img.Height * k1)
		x0 = ret.X + (ret.Width - rw) \ 2
		y0 = ret.Y + (ret.Height - rh) \ 2
		g.DrawImage(img, x0, y0)
	End Sub

	'Disegna in un´area su GC in pixel una Image nella dimensione originale e affiancata piu´
	'volte.
	'Non e´ robusta. Utilizzare solo se si deve disegnare su una area predefinita con
	'dimensioni sicure.
	Public Sub ImmagineAffiancataPix(ByVal g As System.Drawing.Graphics, ByVal img As System.Drawing.Image, ByVal ret As Rectangle)
		Dim wimg As Integer
		Dim himg As Integer
		Dim nh As Integer
		Dim nv As Integer
		Dim k0 As Single
		Dim k1 As Single
		Dim x0 As Integer
		Dim y0 As Integer
		Dim i As Integer
		Dim j As Integer
		If (ret.Width < 1) OrElse (ret.Height < 1) Then Exit Sub
		If (img.Width < 1) OrElse (img.Height < 1) Then Exit Sub
		k0 = g.DpiX / Risoluzione(img).Width
		k1 = g.DpiY / Risoluzione(img).Height
		' If a tile size rounds to 0 px, the division below gives infinity and Convert.ToInt32
		' throws OverflowException.
		wimg = Convert.ToInt32(img.Width * k0)
		himg = Convert.ToInt32(img.Height * k1)
		' ret.Width / wimg is a floating division. The loops run 0 To nh, one more tile than fits
		' whole, so a partial last tile covers the remainder. Width 250 with 100 px tiles gives
		' tiles at 0, 100 and 200. Tiles are not clipped to ret here.
		nh = Convert.ToInt32(Math.Floor(ret.Width / wimg))
		nv = Convert.ToInt32(Math.Floor(ret.Height / himg))
		For i = 0 To nh
			x0 = ret.X + i * wimg
			For j = 0 To nv
				y0 = ret.Y + j * himg
				g.DrawImage(img, x0, y0)
			Next
		Next
	End Sub

	'Data un immagine originata in un contesto qualsiasi, restituisce una copia bitmap
	'nelle dimensioni corrette per il contesto indicato.
	Public Function CopiaImmagine(ByVal img As System.Drawing.Image, ByVal g As System.Drawing.Graphics) As Bitmap
		Dim k0 As Single
		Dim k1 As Single
		Dim hnew As Integer
		Dim wnew As Integer
		Dim bmp As Bitmap
		Dim gmp As Graphics

		k0 = g.DpiX / Risoluzione(img).Width
		k1 = g.DpiY / Risoluzione(img).Height
		wnew = Convert.ToInt32(img.Width * k0)
		hnew = Convert.ToInt32(img.Height * k1)
		' The bitmap takes the resolution of g. DrawImage at (0,0) draws img at its physical size,
		' which matches wnew by hnew up to rounding. The caller owns the returned Bitmap.
		bmp = New Bitmap(wnew, hnew, g)
		gmp = Graphics.FromImage(bmp)
		gmp.DrawImage(img, 0, 0)				'Disegnera con il suo size
		gmp.Dispose()
		Return bmp
	End Function

	'Risoluzione in dpi di un'immagine. Dove l'immagine non ne dichiara (una Bitmap nuova, ogni JPEG o BMP
	'scritto da libgdiplus) Mono legge 0 dpi, GDI+ su Windows quella dello schermo: qui vale 96.
	Public Function Risoluzione(ByVal img As System.Drawing.Image) As SizeF
		If img.HorizontalResolution > 0 AndAlso img.VerticalResolution > 0 Then Return New SizeF(img.HorizontalResolution, img.VerticalResolution)
		Return New SizeF(96.0F, 96.0F)
	End Function

	'Data una immagine specificata da file, restituisce l´ingombro ottimale per riconvertirla in coordinate
	'NON pixel in modo da tentare di disegnarla nella scala originale
	Public Sub DimensioniImmagineMm(ByVal nf As String, ByRef iwmm As Single, ByRef ihmm As Single)
		Dim sizep As Size
		sizep = Size.Empty
		DimensioniImmagineMm(nf, iwmm, ihmm, sizep)
	End Sub

	'Data una immagine specificata da file, restituisce l´ingombro ottimale per riconvertirla in coordinate
	'NON pixel in modo da tentare di disegnarla nella scala originale. Opzionalmente può restituire le 
	'dimensioni in pixel in modo da poterla caricare su un bitmap
	Public Sub DimensioniImmagineMm(ByVal nf As String, ByRef iwmm As Single, ByRef ihmm As Single, ByRef szpix As Size)
		Dim img As Image
		' Image.FromFile throws if the file is missing or is not an image, and the outputs are
		' then left unchanged.
		img = Image.FromFile(nf)
		szpix = img.Size
		' Millimetres come from the pixel count and the image's own DPI: 300 px at 150 DPI is 50.8
		' mm.
		iwmm = (25.4F * szpix.Width) / Risoluzione(img).Width
		ihmm = (25.4F * szpix.Height) / Risoluzione(img).Height
		' Disposing releases the lock that FromFile keeps on the file.
		img.Dispose()
		img = Nothing
	End Sub

#End Region

#Region "PRIVATE Funzioni per il disegno"


	'Metodo di utilita´ per disegnare un testo su GC in coordinate pagina. Il pennello per lo sfondo del testo (che puo´ essere
	'o non essere dietro al testo ed eventualmente riquadrato) viene impostato in sf.
	'Per i font piu´ piccoli di 0.25 mm (0.707 Punti) disegna un quadratino al loro posto
	'anziche´ cercare di disegnare i caratteri. Se i parametri relativi alla linea cornice e al pennello
	'di riempimento hano valore nullo la cornice non viene disegnata.
	Private Sub DisegnaTestoGC(ByVal g As System.Drawing.Graphics, ByVal um As WGdi.UMDisegno, ByVal fo As System.Drawing.Font, ByVal sf As System.Drawing.StringFormat, _
						 ByVal br_txt As System.Drawing.Brush, ByVal br_sfo As System.Drawing.Brush, ByVal pn_con As System.Drawing.Pen, _
						 ByVal p0 As PointF, ByVal stringa As String)
		Dim prt As RectangleF																'Rettangolo racchiudente il testo
		Dim up As GraphicsUnit
		Dim ps As Single
		Dim szmin As Single

		szmin = fo.SizeInPoints
		' 0.35277778 is 25.4 / 72, the millimetres in one point. Below 0.25 mm, about 0.71 pt, a
		' grey 50% hatch box of the measured text size is drawn instead of the glyphs.
		szmin *= 0.35277778F
		If szmin > 0.25 Then
			' Without background or frame, the text is drawn without being measured.
			If br_sfo Is Nothing AndAlso pn_con Is Nothing Then
				ImpostaPageTransform(g, um, up, ps)
				DisegnaStringa(g, stringa, fo, br_txt, p0, sf)
				RipristinaPageTransform(g, up, ps)
			Else
				ImpostaPageTransform(g, um, up, ps)
				' The rectangle is measured after the page unit is switched, so it is in the same
				' units as p0.
				prt = RettangoloTestoGC(g, stringa, p0.X, p0.Y, fo, sf)
				' Background first, then frame, then text, so the text stays on top.
				If (br_sfo IsNot Nothing) Then g.FillRectangle(br_sfo, prt)
				If (pn_con IsNot Nothing) Then g.DrawRectangle(pn_con, prt.X, prt.Y, prt.Width, prt.Height)
				DisegnaStringa(g, stringa, fo, br_txt, p0, sf)
				RipristinaPageTransform(g, up, ps)
			End If
		Else
			Dim hbr As System.Drawing.Drawing2D.HatchBrush
			ImpostaPageTransform(g, um, up, ps)
			prt = RettangoloTestoGC(g, stringa, p0.X, p0.Y, fo, sf)
			hbr = New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.Percent50, Drawing.Color.Gray, Drawing.Color.Transparent)
			g.FillRectangle(hbr, prt)
			hbr.Dispose()
			RipristinaPageTransform(g, up, ps)
		End If

	End Sub

	'Metodo di utilita´ per disegnare un testo su GC in coordinate pagina all´interno di un rettangolo.
	'Per i font piu´ piccoli di 0.25 mm (0.707 Punti) disegna un quadratino al loro posto
	'anziche´ cercare di disegnare i caratteri.
	Private Sub DisegnaTestoGC(ByVal g As System.Drawing.Graphics, ByVal um As WGdi.UMDisegno, ByVal fo As System.Drawing.Font, ByVal sf As System.Drawing.StringFormat, _
						 ByVal br_txt As System.Drawing.Brush,
						 ByVal r0 As RectangleF, ByVal stringa As String)
		Dim up As GraphicsUnit
		Dim ps As Single
		Dim szmin As Single

		szmin = fo.SizeInPoints
		szmin *= 0.35277778F
		If szmin > 0.25 Then
			ImpostaPageTransform(g, um, up, ps)
			' r0 is the layout rectangle here, so the alignment and trimming of sf apply inside
			' it.
			DisegnaStringa(g, stringa, fo, br_txt, r0, sf)
			RipristinaPageTransform(g, up, ps)
		Else
			Dim hbr As System.Drawing.Drawing2D.HatchBrush
			ImpostaPageTransform(g, um, up, ps)
			hbr = New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.Percent50, Drawing.Color.Gray, Drawing.Color.Transparent)
			g.FillRectangle(hbr, r0)
			hbr.Dispose()
			RipristinaPageTransform(g, up, ps)
		End If
	End Sub

	'Metodo di utilita´ per disegnare una serie testi su GC in coordinate pagina. Il pennello per lo sfondo del testo (che puo´ essere
	'o non essere dietro al testo ed eventualmente riquadrato) viene impostato in sf.
	'Per i font piu´ piccoli di 0.25 mm (0.707 Punti) disegna un quadratino al loro posto
	'anziche´ cercare di disegnare i caratteri. Se i parametri relativi alla linea cornice e al pennello
	'di riempimento hano valore nullo non disegna la cornice
	Private Sub DisegnaTestiGC(ByVal g As System.Drawing.Graphics, ByVal um As WGdi.UMDisegno, ByVal fo As System.Drawing.Font, ByVal sf As System.Drawing.StringFormat, _
													 ByVal br_txt As System.Drawing.Brush, ByVal br_sfo As System.Drawing.Brush, ByVal pn_con As System.Drawing.Pen, _
													 ByVal p0 As PointF, ByVal stringhe() As String, ByVal numrig As Integer)
		Dim prt As RectangleF						  'Rettangolo racchiudente i testi
		Dim up As GraphicsUnit
		Dim ps As Single
		Dim szmin As Single
		Dim dy As Single
		Dim r As Integer
		Dim ptx As PointF
		Dim hbr As System.Drawing.Drawing2D.HatchBrush

		ImpostaPageTransform(g, um, up, ps)
		' The block is measured after the page unit is switched, so prt and dy are in um units.
		prt = RettangoloTestoGC(g, stringhe, numrig, p0.X, p0.Y, fo, sf)
		szmin = fo.SizeInPoints
		szmin *= 0.35277778F
		If szmin > 0.25 Then
			' dy is the mean line height. numrig is at least 1 here because TestiPunto returns
			' early on 0.
			dy = prt.Height / numrig
			If Not br_sfo Is Nothing Then g.FillRectangle(br_sfo, prt)
			If Not pn_con Is Nothing Then g.DrawRectangle(pn_con, prt.X, prt.Y, prt.Width, prt.Height)
			ptx = PuntoTesto(prt, sf)
			' With Far vertical alignment, lines are drawn upward from the anchor, last string
			' first, so the last string sits on the anchor line.
			If sf.LineAlignment = StringAlignment.Far Then  'In basso a sx nei testi non in rottura ma se rottura implicito
				For r = 0 To numrig - 1
					DisegnaStringa(g, stringhe(numrig - 1 - r), fo, br_txt, New PointF(ptx.X, ptx.Y - (r * dy)), sf)
				Next
			Else
				' With Center the anchor is at the middle of the block. Moving up by half of all
				' lines but one places the centre of the first line: middle - (H - dy) / 2 = top +
				' dy / 2.
				If sf.LineAlignment = StringAlignment.Center Then ptx.Y -= (0.5F * (prt.Height - dy))
				For r = 0 To numrig - 1
					DisegnaStringa(g, stringhe(r), fo, br_txt, New PointF(ptx.X, ptx.Y + (r * dy)), sf)
				Next
			End If
		Else
			hbr = New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.Percent50, Drawing.Color.Gray, Drawing.Color.Transparent)
			g.FillRectangle(hbr, prt)
			hbr.Dispose()
		End If
		RipristinaPageTransform(g, up, ps)
	End Sub

#End Region

#Region "Funzioni di utilita´ per il testo"

	'I testi sono disegnati e misurati in pixel: la GDI+ di Mono (libgdiplus) non applica l'unita´
	'di pagina alla posizione e alle misure dei testi. Posizioni e misure restano espresse nelle
	'unita´ di pagina correnti di g; della trasformazione globale (rotazione e traslazione) viene
	'convertita in pixel la sola traslazione. k e´ il numero di pixel per unita´ di pagina.
	Private Function ImpostaPixelTesto(ByVal g As System.Drawing.Graphics, ByRef opu As GraphicsUnit, ByRef ops As Single, ByRef mat As Drawing2D.Matrix) As Single
		Dim k As Single = 1.0F / DimDaPixel(g, 1)
		opu = g.PageUnit
		ops = g.PageScale
		mat = g.Transform
		Dim e() As Single = mat.Elements
		g.PageUnit = GraphicsUnit.Pixel
		g.PageScale = 1
		g.Transform = New Drawing2D.Matrix(e(0), e(1), e(2), e(3), e(4) * k, e(5) * k)
		Return k
	End Function

	Private Sub RipristinaPixelTesto(ByVal g As System.Drawing.Graphics, ByVal opu As GraphicsUnit, ByVal ops As Single, ByVal mat As Drawing2D.Matrix)
		g.Transform = mat
		g.PageUnit = opu
		g.PageScale = ops
	End Sub

	'Misura del testo nelle unita´ di pagina correnti
	Private Function MisuraTesto(ByVal g As System.Drawing.Graphics, ByVal s As String, ByVal fo As System.Drawing.Font, ByVal p As PointF, ByVal sf As System.Drawing.StringFormat) As SizeF
		Dim opu As GraphicsUnit, ops As Single, mat As Drawing2D.Matrix = Nothing
		Dim k As Single = ImpostaPixelTesto(g, opu, ops, mat)
		Dim sz As SizeF = g.MeasureString(s, fo, New PointF(p.X * k, p.Y * k), sf)
		RipristinaPixelTesto(g, opu, ops, mat)
		Return New SizeF(sz.Width / k, sz.Height / k)
	End Function

	'Testo nel punto p (unita´ di pagina correnti)
	Private Sub DisegnaStringa(ByVal g As System.Drawing.Graphics, ByVal s As String, ByVal fo As System.Drawing.Font, ByVal br As System.Drawing.Brush, ByVal p As PointF, ByVal sf As System.Drawing.StringFormat)
		Dim opu As GraphicsUnit, ops As Single, mat As Drawing2D.Matrix = Nothing
		Dim k As Single = ImpostaPixelTesto(g, opu, ops, mat)
		g.DrawString(s, fo, br, New PointF(p.X * k, p.Y * k), sf)
		RipristinaPixelTesto(g, opu, ops, mat)
	End Sub

	'Testo nel rettangolo r (unita´ di pagina correnti)
	Private Sub DisegnaStringa(ByVal g As System.Drawing.Graphics, ByVal s As String, ByVal fo As System.Drawing.Font, ByVal br As System.Drawing.Brush, ByVal r As RectangleF, ByVal sf As System.Drawing.StringFormat)
		Dim opu As GraphicsUnit, ops As Single, mat As Drawing2D.Matrix = Nothing
		Dim k As Single = ImpostaPixelTesto(g, opu, ops, mat)
		g.DrawString(s, fo, br, New RectangleF(r.X * k, r.Y * k, r.Width * k, r.Height * k), sf)
		RipristinaPixelTesto(g, opu, ops, mat)
	End Sub

	'Interlinea del font nelle unita´ di pagina correnti
	Private Function AltezzaFont(ByVal g As System.Drawing.Graphics, ByVal fo As System.Drawing.Font) As Single
		Dim opu As GraphicsUnit, ops As Single, mat As Drawing2D.Matrix = Nothing
		Dim k As Single = ImpostaPixelTesto(g, opu, ops, mat)
		Dim h As Single = fo.GetHeight(g)
		RipristinaPixelTesto(g, opu, ops, mat)
		Return h / k
	End Function

	'Data una stringa in base alla formattazione passata
	'ritorna il rettangolo minimo contenente la stringa passando
	'il context grafico g e il font fo
	Public Sub InfoTestoDimensioniGC(ByVal g As System.Drawing.Graphics, ByVal um As WGdi.UMDisegno, ByVal fo As System.Drawing.Font, ByVal sf As System.Drawing.StringFormat, _
											ByVal stringa As String, ByRef dx As Double, ByRef dy As Double)
		Dim pxm As Single
		Dim pym As Single
		Dim siz As SizeF
		Dim up As GraphicsUnit
		Dim ps As Single
		dx = 0
		dy = 0
		If fo.Height <= 0 OrElse fo.Height >= Integer.MaxValue Then Exit Sub
		ImpostaPageTransform(g, um, up, ps)
		' The string is measured after switching to um, so dx and dy are in that unit. An invalid
		' font leaves both at 0.
		siz = MisuraTesto(g, stringa, fo, PointF.Empty, sf)
		pxm = siz.Width
		pym = siz.Height
		dx = pxm
		dy = pym
		RipristinaPageTransform(g, up, ps)
	End Sub

	'Data una stringa ed una formattazione testo restituisce il suo
	'rettangolo ingombro in coordinate GC.
	Public Function InfoTestoDimensioniGC(ByVal g As System.Drawing.Graphics, ByVal um As WGdi.UMDisegno, ByVal fo As System.Drawing.Font, ByVal sf As System.Drawing.StringFormat, _
											ByVal p0 As PointF, ByVal stringa As String) As System.Drawing.RectangleF
		Dim rec As RectangleF
		Dim up As GraphicsUnit
		Dim ps As Single
		If fo.Height <= 0 OrElse fo.Height >= Integer.MaxValue Then Return RectangleF.Empty
		ImpostaPageTransform(g, um, up, ps)
		rec = RettangoloTestoGC(g, stringa, p0.X, p0.Y, fo, sf)
		RipristinaPageTransform(g, up, ps)
		Return rec
	End Function

	'Data una formattazione testo restituisce l´altezza
	'in coordinate GC.
	Public Function InfoTestoAltezzaGC(ByVal g As System.Drawing.Graphics, ByVal um As WGdi.UMDisegno, ByVal fo As System.Drawing.Font) As Double
		Dim tmp As Double
		Dim up As GraphicsUnit
		Dim ps As Single
		If fo.Height <= 0 OrElse fo.Height >= Integer.MaxValue Then Return 0
		ImpostaPageTransform(g, um, up, ps)
		' GetHeight(g) returns the line spacing in the current page unit of g, which is why um is
		' set first.
		tmp = AltezzaFont(g, fo)
		RipristinaPageTransform(g, up, ps)
		Return tmp
	End Function

#End Region

End Module
