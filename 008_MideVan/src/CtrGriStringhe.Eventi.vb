' Defines the value types, event-argument classes and delegate signatures that the grid control
' uses to report cell activity to its handlers. Most argument classes inherit the row and column
' indices from ISGriIndexEventArgs and add data for one kind of event. The text-changing arguments
' carry the old and new value for the cell's data type, and a handler can veto the edit or supply
' an error text through the two writable properties. The paint arguments can be refilled in place
' through ImpostaDati and then drawn with the helpers, which use the stored Graphics, rectangle,
' font and format.
Partial Public Class CtrGriStringhe
	Inherits System.Windows.Forms.UserControl

	''-- TYPES --------------------------------------------------------------------
	Private Enum TabZona
		''' <summary>
		''' Areas of the control, private to the class, as opposed to the three-value Zona exposed
		''' to double-click handlers.
		''' </summary>
		Nessuna           'Ci siamo ma non si vede
		TitoloRighe       'Titolo delle righe
		TitoloColonne     'Titolo delle colonne
		TastoColonne      'In alto a sinistra
		Celle             'Il corpo della tabella (celle)
		TastoRigheColonne 'Grigio in basso a sinistra
	End Enum
	''' <summary>
	''' Serializable, so a cell's type can be persisted together with the other serialized settings.
	''' </summary>
	<[Serializable]()> Public Enum TabTipoDato
		Stringa         'Tipo testo
		ElencoStringhe  'Finito testo tra i quadre con separatore
		Numero          'Tipo numero double
		Colore          'Tipo autocostruito colore in HTML
		DatoUtente      'Dato immesso dall'utente
		Decimale        'Tipo Decimal (per valute etc...)
		Booleano        'Dati che possono valere vero o falso
	End Enum
	''' <summary>
	''' Chooses when an edit is reported: on each change, only on confirm, or on confirm followed by
	''' moving focus.
	''' </summary>
	<[Serializable]()> Public Enum TabTipoSegnalazione
		SuSingolaModifica 'SuSingolaModifica appena lo imposto segnala la sua modifica
		SoloSuInvio       'SoloSuInvio passo il testo nella coda da inviare
		SuInvioEUscita    'Passa dalla coda e passa il focus nella seconda casella di testo
	End Enum

#Region "EventArgs"

	''
	Partial Public Class ISGriTextChangingEventArgs
		Inherits ISGriIndexEventArgs

#Region "Dichiarazioni"
#End Region
		''' <summary>
		''' Colour overload: TipoDato becomes Colore. The fields that do not belong to colours get
		''' neutral defaults (0, -1, black, False), so handlers should read only the pair matching
		''' TipoDato.
		''' </summary>
		Friend Sub New(ByVal i As Integer, ByVal j As Integer, ByVal vtes As String, ByVal ntes As String, ByVal vcol As Color, ByVal ncol As Color)
			MyBase.new(i, j)
			m_vtes = vtes
			m_ntes = ntes
			m_vnum = 0
			m_nnum = 0
			m_vind = -1
			m_nind = -1
			m_vcol = vcol
			m_ncol = ncol
			m_vdec = 0D
			m_ndec = 0D
			m_vboo = False
			m_nboo = False
			' Edits are allowed by default with no error text. A handler sets ConsentiModifica to
			' False to refuse the new value.
			m_cm = True
			m_te = String.Empty
			m_td = TabTipoDato.Colore
		End Sub
		''' <summary>
		''' Decimal overload. It differs from the other two only in the types of the last two
		''' parameters, which decide the overload and therefore TipoDato.
		''' </summary>
		Friend Sub New(ByVal i As Integer, ByVal j As Integer, ByVal vtes As String, ByVal ntes As String, ByVal vdec As Decimal, ByVal ndec As Decimal)
			MyBase.new(i, j)
			m_vtes = vtes
			m_ntes = ntes
			m_vnum = 0
			m_nnum = 0
			m_vind = -1
			m_nind = -1
			m_vcol = Color.Black
			m_ncol = Color.Black
			m_vdec = vdec
			m_ndec = ndec
			m_vboo = False
			m_nboo = False
			m_cm = True
			m_te = String.Empty
			m_td = TabTipoDato.Decimale
		End Sub
		''' <summary>
		''' Boolean overload: TipoDato becomes Booleano, and the colours fall back to black as in
		''' the decimal case.
		''' </summary>
		Friend Sub New(ByVal i As Integer, ByVal j As Integer, ByVal vtes As String, ByVal ntes As String, ByVal vboo As Boolean, ByVal nboo As Boolean)
			MyBase.new(i, j)
			m_vtes = vtes
			m_ntes = ntes
			m_vnum = 0
			m_nnum = 0
			m_vind = -1
			m_nind = -1
			m_vcol = Color.Black
			m_ncol = Color.Black
			m_vdec = 0D
			m_ndec = 0D
			m_vboo = vboo
			m_nboo = nboo
			m_cm = True
			m_te = String.Empty
			m_td = TabTipoDato.Booleano
		End Sub
		Public ReadOnly Property TipoDato() As TabTipoDato
			Get
				Return m_td
			End Get
		End Property
		Public ReadOnly Property ValoreStringaVecchio() As String
			Get
				Return m_vtes
			End Get
		End Property
		Public ReadOnly Property ValoreStringaNuovo() As String
			Get
				Return m_ntes
			End Get
		End Property
		Public ReadOnly Property ValoreNumeroVecchio() As Double
			Get
				Return m_vnum
			End Get
		End Property
		Public ReadOnly Property ValoreNumeroNuovo() As Double
			Get
				Return m_nnum
			End Get
		End Property
		''' <summary>
		''' Index into the list of strings. It stays -1 when the event was built by one of the
		''' constructors in this class.
		''' </summary>
		Public ReadOnly Property ValoreElencoStringheVecchio() As Integer
			Get
				Return m_vind
			End Get
		End Property
		Public ReadOnly Property ValoreElencoStringheNuovo() As Integer
			Get
				Return m_nind
			End Get
		End Property
		Public ReadOnly Property ValoreColoreVecchio() As Color
			Get
				Return m_vcol
			End Get
		End Property
		Public ReadOnly Property ValoreColoreNuovo() As Color
			Get
				Return m_ncol
			End Get
		End Property
		Public ReadOnly Property ValoreDecimaleVecchio() As Decimal
			Get
				Return m_vdec
			End Get
		End Property
		Public ReadOnly Property ValoreDecimaleNuovo() As Decimal
			Get
				Return m_ndec
			End Get
		End Property
		Public ReadOnly Property ValoreBooleanoVecchio() As Boolean
			Get
				Return m_vboo
			End Get
		End Property
		Public ReadOnly Property ValoreBooleanoNuovo() As Boolean
			Get
				Return m_nboo
			End Get
		End Property
		''' <summary>
		''' Writable so the handler can answer the event. It is True unless a handler clears it.
		''' </summary>
		Public Property ConsentiModifica() As Boolean
			Get
				Return m_cm
			End Get
			Set(ByVal value As Boolean)
				m_cm = value
			End Set
		End Property
		''' <summary>
		''' Message a handler can attach when it refuses the change. It starts empty.
		''' </summary>
		Public Property TestoErrore() As String
			Get
				Return m_te
			End Get
			Set(ByVal value As String)
				m_te = value
			End Set
		End Property
	End Class

	''
	Public Class ISGriSelectedIndexChangedEventArgs
		Inherits ISGriIndexEventArgs

#Region "Dichiarazioni"
		Private m_ip As Integer
		Private m_jp As Integer
#End Region
		''' <summary>
		''' Parameterless form: the previous row and column are both -1, meaning no earlier
		''' selection is recorded.
		''' </summary>
		Friend Sub New()
			m_ip = -1
			m_jp = -1
		End Sub
		Friend Sub New(ByVal i As Integer, ByVal j As Integer, ByVal ip As Integer, ByVal jp As Integer)
			MyBase.new(i, j)
			m_ip = ip
			m_jp = jp
		End Sub
		Public ReadOnly Property IRigPrec() As Integer
			Get
				Return m_ip
			End Get
		End Property
		Public ReadOnly Property IColPrec() As Integer
			Get
				Return m_jp
			End Get
		End Property
	End Class

	''
	Public Class ISGriUserPaintEventArgs
		Inherits ISGriIndexEventArgs

#Region "Dichiarazioni"
		''' <summary>
		''' Drawing context for one cell. It is Nothing after the parameterless constructor, so
		''' DisegnaTesto and DisegnaStato need ImpostaDati or the full constructor first.
		''' </summary>
		Private m_g As Drawing.Graphics
		Private m_rc As Drawing.Rectangle
		Private m_fo As Drawing.Font
		Private m_sf As Drawing.StringFormat
		Private m_colbg As Color
		Private m_colfg As Color
		Private m_att As Boolean
		Private m_sel As Boolean
		Private m_ron As Boolean
#End Region
		Friend Sub New()
			m_g = Nothing
			m_rc = Rectangle.Empty
			m_fo = Nothing
			m_sf = Nothing
			m_colbg = Color.Black
			m_colfg = Color.Black
			m_att = False
			m_sel = False
			m_ron = False
		End Sub
		Friend Sub New(ByVal i As Integer, ByVal j As Integer, ByVal g As Drawing.Graphics, ByVal rc As Drawing.Rectangle, ByVal fo As Drawing.Font, ByVal sf As Drawing.StringFormat, ByVal colbg As Color, ByVal colfg As Color, ByVal att As Boolean, ByVal sel As Boolean, ByVal ron As Boolean)
			MyBase.new(i, j)
			m_g = g
			m_rc = rc
			m_fo = fo
			m_sf = sf
			m_colbg = colbg
			m_colfg = colfg
			m_att = att
			m_sel = sel
			m_ron = ron
		End Sub
		''' <summary>
		''' Overwrites every field of an existing instance, indices included, so one object can be
		''' reused for cell after cell instead of allocating new arguments for each.
		''' </summary>
		Friend Sub ImpostaDati(ByVal i As Integer, ByVal j As Integer, ByVal g As Drawing.Graphics, ByVal rc As Drawing.Rectangle, ByVal fo As Drawing.Font, ByVal sf As Drawing.StringFormat, ByVal colbg As Color, ByVal colfg As Color, ByVal att As Boolean, ByVal sel As Boolean, ByVal ron As Boolean)
			ImpostaIndici(i, j)
			m_g = g
			m_rc = rc
			m_fo = fo
			m_sf = sf
			m_colbg = colbg
			m_colfg = colfg
			m_att = att
			m_sel = sel
			m_ron = ron
		End Sub
		Public ReadOnly Property Graphics() As Drawing.Graphics
			Get
				Return m_g
			End Get
		End Property
		Public ReadOnly Property Rettangolo() As Rectangle
			Get
				Return m_rc
			End Get
		End Property
		Public ReadOnly Property Font() As Drawing.Font
			Get
				Return m_fo
			End Get
		End Property
		Public ReadOnly Property StringFormat() As Drawing.StringFormat
			Get
				Return m_sf
			End Get
		End Property
		Public ReadOnly Property ColBg() As Color
			Get
				Return m_colbg
			End Get
		End Property
		Public ReadOnly Property ColFg() As Color
			Get
				Return m_colfg
			End Get
		End Property
		Public ReadOnly Property Attiva() As Boolean
			Get
				Return m_att
			End Get
		End Property
		Public ReadOnly Property Selezionata() As Boolean
			Get
				Return m_sel
			End Get
		End Property
		Public ReadOnly Property SolaLettura() As Boolean
			Get
				Return m_ron
			End Get
		End Property
		''' <summary>
		''' Draws the string inside the cell rectangle with the stored font and format. The caller
		''' supplies the brush and keeps ownership of it.
		''' </summary>
		Public Sub DisegnaTesto(ByVal s As String, ByVal br As Drawing.Brush)
			m_g.DrawString(s, m_fo, br, m_rc, m_sf)
		End Sub
		''' <summary>
		''' Applies at most one overlay, by priority: inactive, then read-only, then selected. For
		''' example, a cell that is both inactive and selected gets only the inactive fill.
		''' </summary>
		Public Sub DisegnaStato()
			Dim br As SolidBrush 'Evidenzia disattivato
			If Not m_att Then
				br = New SolidBrush(Col.MoltiplicaAlpha(SystemColors.ControlLight, 0.5F))
				m_g.FillRectangle(br, m_rc)
				' Each brush is created for a single fill and disposed straight away, so no GDI
				' handle outlives the call.
				br.Dispose()
			ElseIf m_ron Then 'Disegna grigio chiaro trasparente su sola lettura
				' Alpha 127 out of 255 makes the grey roughly half transparent, so the cell text
				' stays readable under it.
				br = New SolidBrush(Color.FromArgb(127, 211, 211, 211))
				m_g.FillRectangle(br, m_rc)
				br.Dispose()
			ElseIf m_sel Then
				br = New SolidBrush(Col.MoltiplicaAlpha(SystemColors.Highlight, 0.5F))
				m_g.FillRectangle(br, m_rc)
				br.Dispose()
			End If
		End Sub
	End Class

	''
	Public Class ISGriClipboardEventArgs
		Inherits System.EventArgs

#Region "Dichiarazioni"
		''' <summary>
		''' Two matrices: the text as it was, and the text handed to the handler.
		''' </summary>
		Private m_sori(,) As String
		Private m_smod(,) As String
#End Region

		Friend Sub New(ByVal sori(,) As String, ByVal smod(,) As String)
			MyBase.new()
			m_sori = sori
			m_smod = smod
		End Sub
		''' <summary>
		''' Returns the array itself, not a copy, so element changes made by a handler are seen by
		''' anyone holding the same array.
		''' </summary>
		Public ReadOnly Property Matrice() As String(,)
			Get
				Return m_smod
			End Get
		End Property
		Public ReadOnly Property MatriceOriginale() As String(,)
			Get
				Return m_sori
			End Get
		End Property
		''' <summary>
		''' Default indexer: e(i, j) reads the modified matrix, with the row first.
		''' </summary>
		Default Public ReadOnly Property Testo(ByVal i As Integer, ByVal j As Integer) As String
			Get
				Return m_smod(i, j)
			End Get
		End Property
		''' <summary>
		''' Length of dimension 0. For a 3x2 matrix NumRig is 3 and NumCol is 2.
		''' </summary>
		Public ReadOnly Property NumRig() As Integer
			Get
				Return m_smod.GetLength(0)
			End Get
		End Property
		Public ReadOnly Property NumCol() As Integer
			Get
				Return m_smod.GetLength(1)
			End Get
		End Property
	End Class

	''
	Public Class ISGriMouseClickEventArgs
		Inherits ISGriIndexEventArgs

#Region "Dichiarazioni"
#End Region
		Friend Sub New()
			MyBase.New()
		End Sub
		Friend Sub New(ByVal i As Integer, ByVal j As Integer)
			MyBase.new(i, j)
		End Sub
	End Class

	''
	Public Class ISGriMouseDoubleClickEventArgs
		Inherits ISGriIndexEventArgs

#Region "Dichiarazioni"
		''' <summary>
		''' Only the three areas a double click is reported for, separate from the private TabZona.
		''' </summary>
		Public Enum Zona
			Nessuna
			TitoloRighe
			Celle
		End Enum
		Private m_tz As Zona
#End Region

		''' <summary>
		''' Without indices, the zone defaults to Nessuna.
		''' </summary>
		Friend Sub New()
			m_tz = Zona.Nessuna
		End Sub
		Friend Sub New(ByVal i As Integer, ByVal j As Integer, ByVal tz As Zona)
			MyBase.new(i, j)
			m_tz = tz
		End Sub
		Public ReadOnly Property ZonaClick() As Zona
			Get
				Return m_tz
			End Get
		End Property
	End Class

#End Region

#Region "Delegates ed Events"
	Public Delegate Sub ISGriMouseClickEventHandler(ByVal sender As Object, ByVal e As ISGriMouseClickEventArgs)
	Public Delegate Sub ISGriMouseDoubleClickEventHandler(ByVal sender As Object, ByVal e As ISGriMouseDoubleClickEventArgs)
	Public Delegate Sub ISGriPasteEventHandler(ByVal sender As Object, ByVal e As ISGriClipboardEventArgs)
	''' <summary>
	''' Copy and paste of a region share ISGriSelectionEventArgs and differ only in the event they
	''' serve.
	''' </summary>
	Public Delegate Sub ISGriRegionCopiedEventHandler(ByVal sender As Object, ByVal e As ISGriSelectionEventArgs)
	Public Delegate Sub ISGriRegionPastedEventHandler(ByVal sender As Object, ByVal e As ISGriSelectionEventArgs)
	Public Delegate Sub ISGriSelectedIndexChangedEventHandler(ByVal sender As Object, ByVal e As ISGriSelectedIndexChangedEventArgs)
	''' <summary>
	''' Text changed only carries the cell indices, while text changing uses the richer arguments
	''' that allow a veto.
	''' </summary>
	Public Delegate Sub ISGriTextChangedEventHandler(ByVal sender As Object, ByVal e As ISGriIndexEventArgs)
	Public Delegate Sub ISGriTextChangingEventHandler(ByVal sender As Object, ByVal e As ISGriTextChangingEventArgs)
	Public Delegate Sub ISGriUserPaintEventHandler(ByVal sender As Object, ByVal e As ISGriUserPaintEventArgs)

#End Region


End Class
