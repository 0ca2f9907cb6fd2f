' Provides a Windows Forms control that draws row and column titles plus coloured, labelled bars
' spanning rectangular ranges of cells, and reports which zone and cell a mouse press lands on.
' Rows, columns and bars live in three collections owned by the control. Every change to an item
' or a collection calls back into the control, which recomputes drawing sizes, updates scrolling
' and invalidates. Each row and column keeps a nominal size and a separate drawing size: in
' Normale the drawing sizes copy the nominal ones and the control scrolls, while in Ottimizzato
' they are scaled to fill the client area. Painting and hit testing both read the drawing sizes,
' and the title strips stay pinned at the left and top while bars scroll beneath them. Type
' converters and ISerializable let the designer persist items as constructor calls.
Imports System.ComponentModel

''' <summary>
''' Makes IsGriMouseDown the event the designer wires up by default, for example when the control is
''' double-clicked.
''' </summary>
<DefaultEvent("IsGriMouseDown")> _
Public Class CtrGriBarre

#Region "Eventi"
    ''' <summary>
    ''' Raised from OnMouseDown on every press, with the zone hit and the row and column indices; an
    ''' index is -1 when the zone has none, so a column title press carries only ICol.
    ''' </summary>
    Public Event IsGriMouseDown(ByVal sender As Object, ByVal e As ISGriMouseEventArgs)
#End Region

#Region "Variabili"
    ''' <summary>
    ''' While True, ImpostaScroll and OnPaint return at once, but drawing sizes are still
    ''' recalculated on each change; clearing it through GriSospendiDisegno recomputes and repaints.
    ''' </summary>
    Private m_sr As Boolean
    ''' <summary>
    ''' Row collection; its items reach this control through their Griglia link and call back on
    ''' every change.
    ''' </summary>
    Private m_rig As TabRighe
    Private m_col As TabColonne
    Private m_bar As TabBarre
    ''' <summary>
    ''' Nominal width in pixels of the row-title column at the left, as set through
    ''' GriLarghezzaIntestazione.
    ''' </summary>
    Private m_lci As Integer
    ''' <summary>
    ''' Width of the row-title column actually used for painting and hit testing: a copy of m_lci in
    ''' Normale, the leftover client width in Ottimizzato.
    ''' </summary>
    Private m_lcid As Integer
    ''' <summary>
    ''' Nominal height in pixels of the column-title row at the top.
    ''' </summary>
    Private m_ari As Integer
    ''' <summary>
    ''' Title row height used for painting and hit testing: a copy of m_ari in Normale, the leftover
    ''' client height in Ottimizzato.
    ''' </summary>
    Private m_arid As Integer
    ''' <summary>
    ''' Sizing mode that decides how CalcolaDimensioniDisegno fills the drawing sizes and whether
    ''' ImpostaScroll turns scrolling on.
    ''' </summary>
    Private m_ada As GriTipoAdattamento
#End Region

#Region "Enumerazioni, tipi e strutture ausiliariee"
    ''' <summary>
    ''' Normale keeps nominal sizes and scrolls when the grid is larger than the client area;
    ''' Ottimizzato scales rows and columns to fill the client area with no scroll bars.
    ''' </summary>
    <Serializable()> _
    Public Enum GriTipoAdattamento
        Normale
        Ottimizzato
    End Enum
    ''' <summary>
    ''' Area returned by CercaCella: nothing, the row titles, the column titles, the cells, or the
    ''' top-left corner where both title strips meet.
    ''' </summary>
    Public Enum GriZona
        Nessuna
        TitoloRighe
        TitoloColonne
        Griglia
        TastoRigheColonne
    End Enum
    ''' <summary>
    ''' Index data for grid events; the parameterless constructor means nothing was hit, with both
    ''' indices -1 and zone Nessuna.
    ''' </summary>
    Public Class ISGriIndexEventArgs
        Inherits EventArgs
        Private m_i As Integer
        Private m_j As Integer
        Private m_z As GriZona
        Friend Sub New()
            m_i = -1
            m_j = -1
            m_z = GriZona.Nessuna
        End Sub
        Friend Sub New(ByVal i As Integer, ByVal j As Integer, ByVal z As GriZona)
            m_i = i
            m_j = j
            m_z = z
        End Sub
        Public ReadOnly Property IRig As Integer
            Get
                Return m_i
            End Get
        End Property
        Public ReadOnly Property ICol As Integer
            Get
                Return m_j
            End Get
        End Property
        Public ReadOnly Property Zona As GriZona
            Get
                Return m_z
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Adds the mouse button to the index data; SegnalaISGriMouseDown builds one instance per press
    ''' and hands the same instance to every handler.
    ''' </summary>
    Public Class ISGriMouseEventArgs
        Inherits ISGriIndexEventArgs
        Private m_b As MouseButtons
        Friend Sub New()
            m_b = MouseButtons.None
        End Sub
        Friend Sub New(ByVal i As Integer, ByVal j As Integer, ByVal z As GriZona, ByVal b As MouseButtons)
            MyBase.New(i, j, z)
            m_b = b
        End Sub
        Public ReadOnly Property Button As MouseButtons
            Get
                Return m_b
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Lets the designer show a row as "Riga (n)" and persist it as a call to the six-argument
    ''' public TabRiga constructor.
    ''' </summary>
    Public Class TabRigaConverter
        Inherits TypeConverter
        Public Overrides Function CanConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal destinationType As System.Type) As Boolean
            If destinationType Is GetType(String) Then Return True
            If destinationType Is GetType(System.ComponentModel.Design.Serialization.InstanceDescriptor) Then Return True
            Return MyBase.CanConvertTo(context, destinationType)
        End Function
        Public Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object
            If TypeOf value Is TabRiga Then
                Dim tr As TabRiga = CType(value, TabRiga)
                If destinationType Is GetType(String) Then
                    ' Indice is zero-based, so the row at index 0 is shown as "Riga (1)".
                    Return String.Format("Riga ({0})", tr.Indice + 1)
                End If
                If destinationType Is GetType(System.ComponentModel.Design.Serialization.InstanceDescriptor) Then
                    Dim cons As Reflection.ConstructorInfo
                    ' The types array must match the public TabRiga constructor's parameters in
                    ' order (Integer, String, String, Color, Color, Integer); if that signature
                    ' changes, GetConstructor finds no match and returns Nothing.
                    Dim parms(5) As Object
                    Dim types(5) As Type
                    parms(0) = tr.Indice : types(0) = GetType(Integer)
                    parms(1) = tr.Titolo : types(1) = GetType(String)
                    parms(2) = tr.Descrizione : types(2) = GetType(String)
                    parms(3) = tr.ColTesto : types(3) = GetType(Drawing.Color)
                    parms(4) = tr.ColSfondo : types(4) = GetType(Drawing.Color)
                    parms(5) = tr.Altezza : types(5) = GetType(Integer)
                    cons = GetType(TabRiga).GetConstructor(types)
                    Return New System.ComponentModel.Design.Serialization.InstanceDescriptor(cons, parms)
                End If
            End If
            ' Any other value or target type is left to the base TypeConverter.
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End Function
    End Class
    ''' <summary>
    ''' Same scheme as TabRigaConverter for columns, shown as "Colonna (n)" with Larghezza as the
    ''' last constructor argument.
    ''' </summary>
    Public Class TabColonnaConverter
        Inherits TypeConverter
        Public Overrides Function CanConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal destinationType As System.Type) As Boolean
            If destinationType Is GetType(String) Then Return True
            If destinationType Is GetType(System.ComponentModel.Design.Serialization.InstanceDescriptor) Then Return True
            Return MyBase.CanConvertTo(context, destinationType)
        End Function
        Public Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object
            If TypeOf value Is TabColonna Then
                Dim tc As TabColonna = CType(value, TabColonna)
                If destinationType Is GetType(String) Then
                    Return String.Format("Colonna ({0})", tc.Indice + 1)
                End If
                If destinationType Is GetType(System.ComponentModel.Design.Serialization.InstanceDescriptor) Then
                    Dim cons As Reflection.ConstructorInfo
                    Dim parms(5) As Object
                    Dim types(5) As Type
                    parms(0) = tc.Indice : types(0) = GetType(Integer)
                    parms(1) = tc.Titolo : types(1) = GetType(String)
                    parms(2) = tc.Descrizione : types(2) = GetType(String)
                    parms(3) = tc.ColTesto : types(3) = GetType(Drawing.Color)
                    parms(4) = tc.ColSfondo : types(4) = GetType(Drawing.Color)
                    parms(5) = tc.Larghezza : types(5) = GetType(Integer)
                    cons = GetType(TabColonna).GetConstructor(types)
                    Return New System.ComponentModel.Design.Serialization.InstanceDescriptor(cons, parms)
                End If
            End If
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End Function
    End Class
    ''' <summary>
    ''' Converter for bars: shown as "Barra (text)", or plain "Barra" when the text is empty, and
    ''' persisted through the seven-argument TabBarra constructor.
    ''' </summary>
    Public Class TabBarraConverter
        Inherits TypeConverter
        Public Overrides Function CanConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal destinationType As System.Type) As Boolean
            If destinationType Is GetType(String) Then Return True
            If destinationType Is GetType(System.ComponentModel.Design.Serialization.InstanceDescriptor) Then Return True
            Return MyBase.CanConvertTo(context, destinationType)
        End Function
        Public Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object
            If TypeOf value Is TabBarra Then
                Dim tb As TabBarra = CType(value, TabBarra)
                If destinationType Is GetType(String) Then
                    If tb.Testo.Length > 0 Then
                        Return String.Format("Barra ({0})", tb.Testo)
                    Else
                        Return "Barra"
                    End If
                End If
                If destinationType Is GetType(System.ComponentModel.Design.Serialization.InstanceDescriptor) Then
                    Dim cons As Reflection.ConstructorInfo
                    ' Seven slots: the four row and column bounds as stored (not clamped), then
                    ' text and the two colours, matching the public TabBarra constructor order.
                    Dim parms(6) As Object
                    Dim types(6) As Type
                    parms(0) = tb.RigaIniziale : types(0) = GetType(Integer)
                    parms(1) = tb.RigaFinale : types(1) = GetType(Integer)
                    parms(2) = tb.ColonnaIniziale : types(2) = GetType(Integer)
                    parms(3) = tb.ColonnaFinale : types(3) = GetType(Integer)
                    parms(4) = tb.Testo : types(4) = GetType(String)
                    parms(5) = tb.ColTesto : types(5) = GetType(Drawing.Color)
                    parms(6) = tb.ColSfondo : types(6) = GetType(Drawing.Color)
                    cons = GetType(TabBarra).GetConstructor(types)
                    Return New System.ComponentModel.Design.Serialization.InstanceDescriptor(cons, parms)
                End If
            End If
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End Function
    End Class
    ''' <summary>
    ''' A row with title, description, colours and nominal height; while attached to a grid through
    ''' m_gri, each effective change calls back so the grid recomputes and repaints.
    ''' </summary>
    <Serializable()> _
    <TypeConverter(GetType(TabRigaConverter))> _
    Public Class TabRiga
        Implements System.Runtime.Serialization.ISerializable
        ''' <summary>
        ''' Owning control, or Nothing for a detached row; set by TabRighe when the row is inserted
        ''' or replaced, and not serialized.
        ''' </summary>
        Private m_gri As CtrGriBarre
        ''' <summary>
        ''' Position in the owning collection; TabRighe rewrites it on insert, remove and replace so
        ''' it stays equal to the list index.
        ''' </summary>
        Private m_ind As Integer
        Private m_tit As String
        Private m_tip As String
        Private m_colfg As Drawing.Color
        Private m_colbg As Drawing.Color
        ''' <summary>
        ''' Nominal height in pixels, the value the user sets.
        ''' </summary>
        Private m_alt As Integer
        ''' <summary>
        ''' Height used for painting and hit testing; CalcolaDimensioniDisegno overwrites it on
        ''' every recompute, either from Altezza or from the scaled value.
        ''' </summary>
        Private m_altd As Integer
        ''' <summary>
        ''' Creates a detached row with index -1 and the defaults of the Friend constructor.
        ''' </summary>
        Public Sub New()
            Me.New(Nothing, -1)
        End Sub
        ''' <summary>
        ''' Defaults: title "Titolo", empty description, system control colours, and 20 for both the
        ''' nominal and the drawing height.
        ''' </summary>
        Friend Sub New(ByVal gri As CtrGriBarre, ByVal ind As Integer)
            m_gri = gri
            m_ind = ind
            m_tit = "Titolo"
            m_tip = String.Empty
            m_colfg = SystemColors.ControlText
            m_colbg = SystemColors.Control
            m_alt = 20
            m_altd = 20
        End Sub
        ''' <summary>
        ''' Used by designer code generated from TabRigaConverter; the row starts detached with a
        ''' drawing height of 20 until the grid recalculates.
        ''' </summary>
        Public Sub New(ByVal ind As Integer, ByVal tit As String, ByVal tip As String, ByVal colfg As Drawing.Color, ByVal colbg As Drawing.Color, ByVal alt As Integer)
            m_gri = Nothing
            m_ind = ind
            m_tit = tit
            m_tip = tip
            m_colfg = colfg
            m_colbg = colbg
            m_alt = alt
            m_altd = 20
        End Sub
        ''' <summary>
        ''' Reads the same keys GetObjectData writes; the grid link and the drawing height are not
        ''' stored, and are set again once the row is attached and the grid recomputes sizes.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            m_gri = Nothing
            m_ind = info.GetInt32("Indice")
            m_tit = info.GetString("Titolo")
            m_tip = info.GetString("Descrizione")
            m_colfg = info.GetValue("ColoreTesto", GetType(Drawing.Color))
            m_colbg = info.GetValue("ColoreSfondo", GetType(Drawing.Color))
            m_alt = info.GetInt32("Altezza")
        End Sub
        ''' <summary>
        ''' Writes the six persisted fields; the key names must stay in step with the
        ''' deserialization constructor.
        ''' </summary>
        Private Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext) Implements System.Runtime.Serialization.ISerializable.GetObjectData
            info.AddValue("Indice", m_ind)
            info.AddValue("Titolo", m_tit)
            info.AddValue("Descrizione", m_tip)
            info.AddValue("ColoreTesto", m_colfg, GetType(Drawing.Color))
            info.AddValue("ColoreSfondo", m_colbg, GetType(Drawing.Color))
            info.AddValue("Altezza", m_alt)
        End Sub
        <Category("MideVan")> _
        <DefaultValue("Titolo")> _
        <Description("Titolo")> _
        Public Property Titolo() As String
            Get
                Return m_tit
            End Get
            Set(ByVal value As String)
                ' Only an actual change notifies, and only when attached, so detached rows built
                ' by the designer or by deserialization cause no redraw.
                If m_tit <> value Then
                    m_tit = value
                    If Not m_gri Is Nothing Then
                        m_gri.RigaCambiata(m_ind)
                    End If
                End If
            End Set
        End Property
        <Category("MideVan")> _
        <DefaultValue("")> _
        <Description("Descrizione")> _
        Public Property Descrizione() As String
            Get
                Return m_tip
            End Get
            Set(ByVal value As String)
                If m_tip <> value Then
                    m_tip = value
                    If Not m_gri Is Nothing Then
                        m_gri.RigaCambiata(m_ind)
                    End If
                End If
            End Set
        End Property
        <Category("MideVan")> _
        <Description("Colore testo")> _
        Public Property ColTesto() As Drawing.Color
            Get
                Return m_colfg
            End Get
            Set(ByVal value As Drawing.Color)
                ' Color.Equals also compares the colour's name, so a named colour and the same
                ' ARGB literal count as a change here, unlike ShouldSerializeColTesto, which
                ' compares ARGB only.
                If Not m_colfg.Equals(value) Then
                    m_colfg = value
                    If Not m_gri Is Nothing Then
                        m_gri.RigaCambiata(m_ind)
                    End If
                End If
            End Set
        End Property
        ''' <summary>
        ''' Found by the designer through its name for ColTesto, which has no DefaultValue; restores
        ''' the system text colour and asks the grid to recompute and repaint.
        ''' </summary>
        Friend Sub ResetColTesto()
            m_colfg = SystemColors.ControlText
            If Not m_gri Is Nothing Then
                m_gri.ColonnaCambiata(m_ind)
            End If
        End Sub
        ''' <summary>
        ''' Reports ColTesto for persistence only when its ARGB differs from the system text colour,
        ''' so a literal colour equal to it is treated as the default.
        ''' </summary>
        Friend Function ShouldSerializeColTesto() As Boolean
            Return Not (m_colfg.ToArgb() = SystemColors.ControlText.ToArgb)
        End Function
        <Category("MideVan")> _
        <Description("Colore sfondo")> _
        Public Property ColSfondo() As Drawing.Color
            Get
                Return m_colbg
            End Get
            Set(ByVal value As Drawing.Color)
                If Not m_colbg.Equals(value) Then
                    m_colbg = value
                    If Not m_gri Is Nothing Then
                        m_gri.RigaCambiata(m_ind)
                    End If
                End If
            End Set
        End Property
        ''' <summary>
        ''' Designer reset for ColSfondo, back to the system control colour, followed by a grid
        ''' recompute and repaint.
        ''' </summary>
        Friend Sub ResetColSfondo()
            m_colbg = SystemColors.Control
            If Not m_gri Is Nothing Then
                m_gri.ColonnaCambiata(m_ind)
            End If
        End Sub
        ''' <summary>
        ''' ColSfondo is persisted only when its ARGB differs from the system control colour.
        ''' </summary>
        Friend Function ShouldSerializeColSfondo() As Boolean
            Return Not (m_colbg.ToArgb() = SystemColors.Control.ToArgb)
        End Function
        <Category("MideVan")> _
        <DefaultValue(20)> _
        <Description("Altezza")> _
        Public Property Altezza() As Integer
            Get
                Return m_alt
            End Get
            Set(ByVal value As Integer)
                ' A new height changes the total size, so through RigaCambiata the grid recomputes
                ' the scroll area and, in Ottimizzato, the scale factors.
                If m_alt <> value Then
                    m_alt = value
                    If Not m_gri Is Nothing Then
                        m_gri.RigaCambiata(m_ind)
                    End If
                End If
            End Set
        End Property
        ''' <summary>
        ''' Set by TabRighe when the row enters the list, or when the whole collection is attached
        ''' to a control.
        ''' </summary>
        Friend Property Griglia() As CtrGriBarre
            Get
                Return m_gri
            End Get
            Set(ByVal value As CtrGriBarre)
                m_gri = value
            End Set
        End Property
        Friend Property Indice() As Integer
            Get
                Return m_ind
            End Get
            Set(ByVal value As Integer)
                m_ind = value
            End Set
        End Property
        ''' <summary>
        ''' Hidden from the property grid and from designer code because the grid derives it on each
        ''' recompute.
        ''' </summary>
        <Browsable(False)> _
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        Friend Property AltezzaPerDisegno() As Integer
            Get
                Return m_altd
            End Get
            Set(ByVal value As Integer)
                m_altd = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Column counterpart of TabRiga, with Larghezza (default 50) in place of Altezza and
    ''' ColonnaCambiata as the callback.
    ''' </summary>
    <Serializable()> _
    <TypeConverter(GetType(TabColonnaConverter))> _
    Public Class TabColonna
        Implements System.Runtime.Serialization.ISerializable
        Private m_gri As CtrGriBarre
        Private m_ind As Integer
        Private m_tit As String
        Private m_tip As String
        Private m_colfg As Drawing.Color
        Private m_colbg As Drawing.Color
        ''' <summary>
        ''' Nominal width in pixels, the value the user sets.
        ''' </summary>
        Private m_lar As Integer
        ''' <summary>
        ''' Drawing width; overwritten on each recompute, either from Larghezza or from the scaled
        ''' value.
        ''' </summary>
        Private m_lard As Integer
        Public Sub New()
            Me.New(Nothing, -1)
        End Sub
        ''' <summary>
        ''' Defaults: title "Titolo", empty description, system control colours, and 50 for both the
        ''' nominal and the drawing width.
        ''' </summary>
        Friend Sub New(ByVal gri As CtrGriBarre, ByVal ind As Integer)
            m_gri = gri
            m_ind = ind
            m_tit = "Titolo"
            m_tip = String.Empty
            m_colfg = SystemColors.ControlText
            m_colbg = SystemColors.Control
            m_lar = 50
            m_lard = 50
        End Sub
        ''' <summary>
        ''' Designer constructor matching TabColonnaConverter's argument order; the column starts
        ''' detached with a drawing width of 50.
        ''' </summary>
        Public Sub New(ByVal ind As Integer, ByVal tit As String, ByVal tip As String, ByVal colfg As Drawing.Color, ByVal colbg As Drawing.Color, ByVal lar As Integer)
            m_gri = Nothing
            m_ind = ind
            m_tit = tit
            m_tip = tip
            m_colfg = colfg
            m_colbg = colbg
            m_lar = lar
            m_lard = 50
        End Sub
        ''' <summary>
        ''' Reads the keys written by GetObjectData; the grid link and the drawing width are
        ''' restored by attaching the column and recomputing.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            m_gri = Nothing
            m_ind = info.GetInt32("Indice")
            m_tit = info.GetString("Titolo")
            m_tip = info.GetString("Descrizione")
            m_colfg = info.GetValue("ColoreTesto", GetType(Drawing.Color))
            m_colbg = info.GetValue("ColoreSfondo", GetType(Drawing.Color))
            m_lar = info.GetInt32("Larghezza")
        End Sub
        Private Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext) Implements System.Runtime.Serialization.ISerializable.GetObjectData
            info.AddValue("Indice", m_ind)
            info.AddValue("Titolo", m_tit)
            info.AddValue("Descrizione", m_tip)
            info.AddValue("ColoreTesto", m_colfg, GetType(Drawing.Color))
            info.AddValue("ColoreSfondo", m_colbg, GetType(Drawing.Color))
            info.AddValue("Larghezza", m_lar)
        End Sub
        <Category("MideVan")> _
        <DefaultValue("Titolo")> _
        <Description("Titolo")> _
        Public Property Titolo() As String
            Get
                Return m_tit
            End Get
            Set(ByVal value As String)
                ' As for rows, only a real change on an attached column reaches the grid.
                If m_tit <> value Then
                    m_tit = value
                    If Not m_gri Is Nothing Then
                        m_gri.ColonnaCambiata(m_ind)
                    End If
                End If
            End Set
        End Property
        <Category("MideVan")> _
        <DefaultValue("")> _
        <Description("Descrizione")> _
        Public Property Descrizione() As String
            Get
                Return m_tip
            End Get
            Set(ByVal value As String)
                If m_tip <> value Then
                    m_tip = value
                    If Not m_gri Is Nothing Then
                        m_gri.ColonnaCambiata(m_ind)
                    End If
                End If
            End Set
        End Property
        <Category("MideVan")> _
        <Description("Colore testo")> _
        Public Property ColTesto() As Drawing.Color
            Get
                Return m_colfg
            End Get
            Set(ByVal value As Drawing.Color)
                If Not m_colfg.Equals(value) Then
                    m_colfg = value
                    If Not m_gri Is Nothing Then
                        m_gri.ColonnaCambiata(m_ind)
                    End If
                End If
            End Set
        End Property
        ''' <summary>
        ''' Designer reset for ColTesto, back to the system text colour, followed by a grid
        ''' recompute and repaint.
        ''' </summary>
        Friend Sub ResetColTesto()
            m_colfg = SystemColors.ControlText
            If Not m_gri Is Nothing Then
                m_gri.ColonnaCambiata(m_ind)
            End If
        End Sub
        Friend Function ShouldSerializeColTesto() As Boolean
            Return Not (m_colfg.ToArgb() = SystemColors.ControlText.ToArgb)
        End Function
        <Category("MideVan")> _
        <Description("Colore sfondo")> _
        Public Property ColSfondo() As Drawing.Color
            Get
                Return m_colbg
            End Get
            Set(ByVal value As Drawing.Color)
                If Not m_colbg.Equals(value) Then
                    m_colbg = value
                    If Not m_gri Is Nothing Then
                        m_gri.ColonnaCambiata(m_ind)
                    End If
                End If
            End Set
        End Property
        Friend Sub ResetColSfondo()
            m_colbg = SystemColors.Control
            If Not m_gri Is Nothing Then
                m_gri.ColonnaCambiata(m_ind)
            End If
        End Sub
        Friend Function ShouldSerializeColSfondo() As Boolean
            Return Not (m_colbg.ToArgb() = SystemColors.Control.ToArgb)
        End Function
        <Category("MideVan")> _
        <DefaultValue(50)> _
        <Description("Larghezza")> _
        Public Property Larghezza() As Integer
            Get
                Return m_lar
            End Get
            Set(ByVal value As Integer)
                ' A new width changes the total size, so the grid recomputes the scroll area and,
                ' in Ottimizzato, the scale factors.
                If m_lar <> value Then
                    m_lar = value
                    If Not m_gri Is Nothing Then
                        m_gri.ColonnaCambiata(m_ind)
                    End If
                End If
            End Set
        End Property
        Friend Property Griglia() As CtrGriBarre
            Get
                Return m_gri
            End Get
            Set(ByVal value As CtrGriBarre)
                m_gri = value
            End Set
        End Property
        ''' <summary>
        ''' Kept equal to the list position by TabColonne on insert, remove and replace.
        ''' </summary>
        Friend Property Indice() As Integer
            Get
                Return m_ind
            End Get
            Set(ByVal value As Integer)
                m_ind = value
            End Set
        End Property
        <Browsable(False)> _
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        Public Property LarghezzaPerDisegno() As Integer
            Get
                Return m_lard
            End Get
            Set(ByVal value As Integer)
                m_lard = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' A coloured, labelled rectangle over rows RigaIniziale to RigaFinale and columns
    ''' ColonnaIniziale to ColonnaFinale, inclusive; bounds outside the grid are stored as given and
    ''' clamped only when read through GriIndiciBarra.
    ''' </summary>
    <Serializable()> _
    <TypeConverter(GetType(TabBarraConverter))> _
    Public Class TabBarra
        Implements System.Runtime.Serialization.ISerializable
        Private m_gri As CtrGriBarre
        ''' <summary>
        ''' Start and end row indices as set; -1 is the unset default.
        ''' </summary>
        Private m_r0 As Integer
        Private m_r1 As Integer
        ''' <summary>
        ''' Start and end column indices as set; -1 is the unset default.
        ''' </summary>
        Private m_c0 As Integer
        Private m_c1 As Integer
        Private m_tes As String
        Private m_colfg As Drawing.Color
        Private m_colbg As Drawing.Color
        Public Sub New()
            Me.New(Nothing)
        End Sub
        ''' <summary>
        ''' With all bounds at -1, clamping gives rows 0 to -1, an inverted range, so a fresh bar
        ''' has an empty rectangle and is not drawn until its bounds are set.
        ''' </summary>
        Friend Sub New(ByVal gri As CtrGriBarre)
            m_gri = gri
            m_r0 = -1
            m_r1 = -1
            m_c0 = -1
            m_c1 = -1
            m_tes = String.Empty
            ' Bars default to the system highlight colours.
            m_colfg = SystemColors.HighlightText
            m_colbg = SystemColors.Highlight
        End Sub
        Public Sub New(ByVal r0 As Integer, ByVal r1 As Integer, ByVal c0 As Integer, ByVal c1 As Integer, ByVal tes As String, ByVal colfg As Drawing.Color, ByVal colbg As Drawing.Color)
            m_gri = Nothing
            m_r0 = r0
            m_r1 = r1
            m_c0 = c0
            m_c1 = c1
            m_tes = tes
            m_colfg = colfg
            m_colbg = colbg
        End Sub
        ''' <summary>
        ''' Reads the keys written by GetObjectData; the grid link is restored when the bar is added
        ''' to an attached TabBarre.
        ''' </summary>
        Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            m_gri = Nothing
            m_r0 = info.GetInt32("Riga0")
            m_r1 = info.GetInt32("Riga1")
            m_c0 = info.GetInt32("Colonna0")
            m_c1 = info.GetInt32("Colonna1")
            m_tes = info.GetString("Testo")
            m_colfg = info.GetValue("ColoreTesto", GetType(Drawing.Color))
            m_colbg = info.GetValue("ColoreSfondo", GetType(Drawing.Color))
        End Sub
        ''' <summary>
        ''' Writes the four bounds, the text and both colours; the key names must match the
        ''' deserialization constructor.
        ''' </summary>
        Private Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext) Implements System.Runtime.Serialization.ISerializable.GetObjectData
            info.AddValue("Riga0", m_r0)
            info.AddValue("Riga1", m_r1)
            info.AddValue("Colonna0", m_c0)
            info.AddValue("Colonna1", m_c1)
            info.AddValue("Testo", m_tes)
            info.AddValue("ColoreTesto", m_colfg, GetType(Drawing.Color))
            info.AddValue("ColoreSfondo", m_colbg, GetType(Drawing.Color))
        End Sub
        <Category("MideVan")> _
        <DefaultValue(-1)> _
        <Description("Indice della riga iniziale di questa barra")> _
        Public Property RigaIniziale() As Integer
            Get
                Return m_r0
            End Get
            Set(ByVal value As Integer)
                ' Every change on an attached bar triggers BarraCambiata; no index is passed
                ' because bars carry none.
                If m_r0 <> value Then
                    m_r0 = value
                    If Not m_gri Is Nothing Then
                        m_gri.BarraCambiata()
                    End If
                End If
            End Set
        End Property
        <Category("MideVan")> _
        <DefaultValue(-1)> _
        <Description("Indice della riga finale di questa barra")> _
        Public Property RigaFinale() As Integer
            Get
                Return m_r1
            End Get
            Set(ByVal value As Integer)
                If m_r1 <> value Then
                    m_r1 = value
                    If Not m_gri Is Nothing Then
                        m_gri.BarraCambiata()
                    End If
                End If
            End Set
        End Property
        <Category("MideVan")> _
        <DefaultValue(-1)> _
        <Description("Indice della colonna iniziale di questa barra")> _
        Public Property ColonnaIniziale() As Integer
            Get
                Return m_c0
            End Get
            Set(ByVal value As Integer)
                If m_c0 <> value Then
                    m_c0 = value
                    If Not m_gri Is Nothing Then
                        m_gri.BarraCambiata()
                    End If
                End If
            End Set
        End Property
        <Category("MideVan")> _
        <DefaultValue(-1)> _
        <Description("Indice della colonna finale di questa barra")> _
        Public Property ColonnaFinale() As Integer
            Get
                Return m_c1
            End Get
            Set(ByVal value As Integer)
                If m_c1 <> value Then
                    m_c1 = value
                    If Not m_gri Is Nothing Then
                        m_gri.BarraCambiata()
                    End If
                End If
            End Set
        End Property
        <Category("MideVan")> _
        <DefaultValue("")> _
        <Description("Testo")> _
        Public Property Testo() As String
            Get
                Return m_tes
            End Get
            Set(ByVal value As String)
                ' A new text on an attached bar repaints so the label inside the rectangle is
                ' updated.
                If m_tes <> value Then
                    m_tes = value
                    If Not m_gri Is Nothing Then
                        m_gri.BarraCambiata()
                    End If
                End If
            End Set
        End Property
        <Category("MideVan")> _
        <Description("Colore testo")> _
        Public Property ColTesto() As Drawing.Color
            Get
                Return m_colfg
            End Get
            Set(ByVal value As Drawing.Color)
                If Not m_colfg.Equals(value) Then
                    m_colfg = value
                    If Not m_gri Is Nothing Then
                        m_gri.BarraCambiata()
                    End If
                End If
            End Set
        End Property
        ''' <summary>
        ''' Designer reset for ColTesto, back to the highlight text colour, followed by a grid
        ''' recompute and repaint.
        ''' </summary>
        Friend Sub ResetColTesto()
            m_colfg = SystemColors.HighlightText
            If Not m_gri Is Nothing Then
                m_gri.BarraCambiata()
            End If
        End Sub
        ''' <summary>
        ''' ColTesto is persisted only when its ARGB differs from the highlight text colour.
        ''' </summary>
        Friend Function ShouldSerializeColTesto() As Boolean
            Return Not (m_colfg.ToArgb() = SystemColors.HighlightText.ToArgb)
        End Function
        <Category("MideVan")> _
        <Description("Colore sfondo")> _
        Public Property ColSfondo() As Drawing.Color
            Get
                Return m_colbg
            End Get
            Set(ByVal value As Drawing.Color)
                If Not m_colbg.Equals(value) Then
                    m_colbg = value
                    If Not m_gri Is Nothing Then
                        m_gri.BarraCambiata()
                    End If
                End If
            End Set
        End Property
        Friend Sub ResetColSfondo()
            m_colbg = SystemColors.Highlight
            If Not m_gri Is Nothing Then
                m_gri.BarraCambiata()
            End If
        End Sub
        ''' <summary>
        ''' ColSfondo is persisted only when its ARGB differs from the highlight colour.
        ''' </summary>
        Friend Function ShouldSerializeColSfondo() As Boolean
            Return Not (m_colbg.ToArgb() = SystemColors.Highlight.ToArgb)
        End Function
        Friend Property Griglia() As CtrGriBarre
            Get
                Return m_gri
            End Get
            Set(ByVal value As CtrGriBarre)
                m_gri = value
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Row list that keeps each item's Indice and Griglia in step with its position and owner, and
    ''' notifies the owning control after every insert, remove, replace or clear.
    ''' </summary>
    Public Class TabRighe
        Inherits ObjectModel.Collection(Of TabRiga)
        Private m_gri As CtrGriBarre
        Friend Sub New(ByVal gri As CtrGriBarre)
            m_gri = gri
        End Sub
        ''' <summary>
        ''' Shadows the base indexer only to rename it; reads and writes still go through Item, so a
        ''' write reaches SetItem.
        ''' </summary>
        Default Public Shadows Property Riga(ByVal i As Integer) As TabRiga
            Get
                Return MyBase.Item(i)
            End Get
            Set(ByVal value As TabRiga)
                MyBase.Item(i) = value
            End Set
        End Property
        Public ReadOnly Property Numero() As Integer
            Get
                Return Me.Count
            End Get
        End Property
        ''' <summary>
        ''' Attaching the collection to a control also reattaches every row already in it, so later
        ''' edits on those rows notify the new owner.
        ''' </summary>
        Friend Property Griglia() As CtrGriBarre
            Get
                Return m_gri
            End Get
            Set(ByVal value As CtrGriBarre)
                Dim i As Integer
                m_gri = value
                For i = 0 To Me.Count - 1
                    Me(i).Griglia = m_gri
                Next i
            End Set
        End Property
        ''' <summary>
        ''' The index passed here is replaced: Add calls InsertItem with Count, which sets Indice to
        ''' the final position.
        ''' </summary>
        Public Overloads Sub Aggiungi()
            Dim tr As TabRiga = New TabRiga(m_gri, Me.Count - 1)
            Me.Add(tr)
        End Sub
        Public Overloads Sub Aggiungi(ByVal tit As String, ByVal tip As String)
            ' The row is attached before Add, so each initializer assignment that changes a value
            ' already triggers a grid recompute; Add then triggers one more.
            Dim tr As TabRiga = New TabRiga(m_gri, Me.Count - 1) With {.Titolo = tit, .Descrizione = tip}
            Me.Add(tr)
        End Sub
        Public Overloads Sub Aggiungi(ByVal tit As String, ByVal tip As String, ByVal colfg As Drawing.Color, ByVal colbg As Drawing.Color, ByVal alt As Integer)
            ' The designer-style constructor leaves the row detached, so it is attached explicitly
            ' before Add.
            Dim tr As TabRiga = New TabRiga(Me.Count - 1, tit, tip, colfg, colbg, alt)
            tr.Griglia = Me.m_gri
            Me.Add(tr)
        End Sub
        ''' <summary>
        ''' Inserting at i shifts the rows from i onward one place down; i must be between 0 and
        ''' Count, or Insert throws.
        ''' </summary>
        Public Sub Inserisci(ByVal i As Integer)
            Dim tr As TabRiga = New TabRiga(m_gri, i)
            Me.Insert(i, tr)
        End Sub
        Public Sub Elimina(ByVal i As Integer)
            Me.RemoveAt(i)
        End Sub
        Public Sub Svuota()
            Me.Clear()
        End Sub
        ''' <summary>
        ''' The new row takes the slot's index and owner before it is stored, then the grid is told
        ''' that row changed.
        ''' </summary>
        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As TabRiga)
            item.Indice = index
            item.Griglia = m_gri
            MyBase.SetItem(index, item)
            If m_gri IsNot Nothing Then
                m_gri.RigaCambiata(index)
            End If
        End Sub
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As TabRiga)
            Dim i As Integer
            ' Shifts the rows at and after the insertion point before inserting. Example: with
            ' indices 0, 1, 2 and an insert at 1, the old 1 and 2 become 2 and 3, and the new row
            ' takes 1.
            For i = index To Me.Count - 1
                Me(i).Indice += 1
            Next
            item.Indice = index
            item.Griglia = m_gri
            MyBase.InsertItem(index, item)
            If m_gri IsNot Nothing Then
                m_gri.RigaAggiunta(index)
            End If
        End Sub
        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            Dim i As Integer
            ' Renumbering runs after the removal, so the loop starts at the item that slid into
            ' the freed slot. Example: removing 1 from 0, 1, 2, 3 leaves rows numbered 0, 2, 3,
            ' which become 0, 1, 2.
            MyBase.RemoveItem(index)
            For i = index To Me.Count - 1
                Me(i).Indice -= 1
            Next
            If m_gri IsNot Nothing Then
                m_gri.RigaEliminata(index)
            End If
        End Sub
        ''' <summary>
        ''' Clear does not go through RemoveItem, so one notification covers the whole emptying.
        ''' </summary>
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            If m_gri IsNot Nothing Then
                m_gri.RigheEliminate()
            End If
        End Sub
    End Class
    ''' <summary>
    ''' Column counterpart of TabRighe, with the same index bookkeeping and the ColonnaAggiunta,
    ''' ColonnaEliminata and ColonneEliminate notifications.
    ''' </summary>
    Public Class TabColonne
        Inherits ObjectModel.Collection(Of TabColonna)
        Private m_gri As CtrGriBarre
        Friend Sub New(ByVal gri As CtrGriBarre)
            m_gri = gri
        End Sub
        Default Public Shadows Property Colonna(ByVal i As Integer) As TabColonna
            Get
                Return MyBase.Item(i)
            End Get
            Set(ByVal value As TabColonna)
                MyBase.Item(i) = value
            End Set
        End Property
        Public ReadOnly Property Numero() As Integer
            Get
                Return Me.Count
            End Get
        End Property
        ''' <summary>
        ''' Attaching the collection also reattaches every column already in it.
        ''' </summary>
        Friend Property Griglia() As CtrGriBarre
            Get
                Return m_gri
            End Get
            Set(ByVal value As CtrGriBarre)
                Dim i As Integer
                m_gri = value
                For i = 0 To Me.Count - 1
                    Me(i).Griglia = m_gri
                Next i
            End Set
        End Property
        ''' <summary>
        ''' The index passed here is overwritten by InsertItem with the real position.
        ''' </summary>
        Public Overloads Sub Aggiungi()
            Dim tc As TabColonna = New TabColonna(m_gri, Me.Count - 1)
            Me.Add(tc)
        End Sub
        Public Overloads Sub Aggiungi(ByVal tit As String, ByVal tip As String)
            ' The column is attached before Add, so each effective initializer assignment already
            ' recomputes the grid once.
            Dim tc As TabColonna = New TabColonna(m_gri, Me.Count - 1) With {.Titolo = tit, .Descrizione = tip}
            Me.Add(tc)
        End Sub
        Public Overloads Sub Aggiungi(ByVal tit As String, ByVal tip As String, ByVal colfg As Drawing.Color, ByVal colbg As Drawing.Color, ByVal lar As Integer)
            ' The designer-style constructor leaves the column detached, so it is attached before
            ' Add.
            Dim tc As TabColonna = New TabColonna(Me.Count - 1, tit, tip, colfg, colbg, lar)
            tc.Griglia = Me.m_gri
            Me.Add(tc)
        End Sub
        Public Sub Inserisci(ByVal i As Integer)
            Dim tc As TabColonna = New TabColonna(m_gri, i)
            Me.Insert(i, tc)
        End Sub
        Public Sub Elimina(ByVal i As Integer)
            Me.RemoveAt(i)
        End Sub
        Public Sub Svuota()
            Me.Clear()
        End Sub
        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As TabColonna)
            item.Indice = index
            item.Griglia = m_gri
            MyBase.SetItem(index, item)
            If m_gri IsNot Nothing Then
                m_gri.ColonnaCambiata(index)
            End If
        End Sub
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As TabColonna)
            Dim i As Integer
            ' Example: inserting at 0 into columns 0 and 1 renumbers them 1 and 2, and the new
            ' column takes 0.
            For i = index To Me.Count - 1
                Me(i).Indice += 1
            Next
            item.Indice = index
            item.Griglia = m_gri
            MyBase.InsertItem(index, item)
            If m_gri IsNot Nothing Then
                m_gri.ColonnaAggiunta(index)
            End If
        End Sub
        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            Dim i As Integer
            ' Removal first, then the columns after the gap move down by one.
            MyBase.RemoveItem(index)
            For i = index To Me.Count - 1
                Me(i).Indice -= 1
            Next
            If m_gri IsNot Nothing Then
                m_gri.ColonnaEliminata(index)
            End If
        End Sub
        ''' <summary>
        ''' One notification covers the whole emptying.
        ''' </summary>
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            If m_gri IsNot Nothing Then
                m_gri.ColonneEliminate()
            End If
        End Sub
    End Class
    ''' <summary>
    ''' Bar list; bars carry no index, so only the owner is kept in step, and every change calls the
    ''' same parameterless notifications.
    ''' </summary>
    Public Class TabBarre
        Inherits ObjectModel.Collection(Of TabBarra)
        Private m_gri As CtrGriBarre
        Default Public Shadows Property Barra(ByVal i As Integer) As TabBarra
            Get
                Return MyBase.Item(i)
            End Get
            Set(ByVal value As TabBarra)
                MyBase.Item(i) = value
            End Set
        End Property
        Public ReadOnly Property Numero() As Integer
            Get
                Return Me.Count
            End Get
        End Property
        Public Sub New(ByVal gri As CtrGriBarre)
            m_gri = gri
        End Sub
        ''' <summary>
        ''' Attaching the collection also reattaches every bar already in it.
        ''' </summary>
        Friend Property Griglia() As CtrGriBarre
            Get
                Return m_gri
            End Get
            Set(ByVal value As CtrGriBarre)
                Dim i As Integer
                m_gri = value
                For i = 0 To Me.Count - 1
                    Me(i).Griglia = m_gri
                Next i
            End Set
        End Property
        Public Overloads Sub Aggiungi()
            Dim tb As TabBarra = New TabBarra(m_gri)
            Me.Add(tb)
        End Sub
        Public Overloads Sub Aggiungi(ByVal r0 As Integer, ByVal r1 As Integer, ByVal c0 As Integer, ByVal c1 As Integer, ByVal tes As String)
            ' Initializer assignments on the attached bar notify the grid one by one before Add
            ' notifies again.
            Dim tb As TabBarra = New TabBarra(m_gri) With {.RigaIniziale = r0, .RigaFinale = r1, .ColonnaIniziale = c0, .ColonnaFinale = c1, .Testo = tes}
            Me.Add(tb)
        End Sub
        Public Overloads Sub Aggiungi(ByVal r0 As Integer, ByVal r1 As Integer, ByVal c0 As Integer, ByVal c1 As Integer, ByVal tes As String, ByVal colfg As Drawing.Color, ByVal colbg As Drawing.Color)
            ' The designer-style constructor leaves the bar detached, so it is attached explicitly
            ' before Add.
            Dim tb As TabBarra = New TabBarra(r0, r1, c0, c1, tes, colfg, colbg)
            tb.Griglia = Me.m_gri
            Me.Add(tb)
        End Sub
        ''' <summary>
        ''' Inserts an unset bar at i; bar order decides paint order and the order of GriCercaBarre
        ''' results.
        ''' </summary>
        Public Sub Inserisci(ByVal i As Integer)
            Dim tb As TabBarra = New TabBarra(m_gri)
            Me.Insert(i, tb)
        End Sub
        Public Sub Elimina(ByVal i As Integer)
            Me.RemoveAt(i)
        End Sub
        Public Sub Svuota()
            Me.Clear()
        End Sub
        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As TabBarra)
            item.Griglia = m_gri
            MyBase.SetItem(index, item)
            If m_gri IsNot Nothing Then
                m_gri.BarraCambiata()
            End If
        End Sub
        ''' <summary>
        ''' Bar order is paint order: a bar later in the list is painted over earlier ones where
        ''' they overlap.
        ''' </summary>
        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As TabBarra)
            item.Griglia = m_gri
            MyBase.InsertItem(index, item)
            If m_gri IsNot Nothing Then
                m_gri.BarraAggiunta()
            End If
        End Sub
        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            MyBase.RemoveItem(index)
            If m_gri IsNot Nothing Then
                m_gri.BarraEliminata()
            End If
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            If m_gri IsNot Nothing Then
                m_gri.BarreEliminate()
            End If
        End Sub
    End Class
#End Region

#Region "Proprietà"
    ''' <summary>
    ''' Content visibility makes the designer write the items into the existing collection instead
    ''' of assigning a new one.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    <Category("MideVan")> _
    <Description("Barre")> _
    Public Property GriBarre() As TabBarre
        Get
            Return m_bar
        End Get
        Set(ByVal value As TabBarre)
            ' The new collection, which must not be Nothing, is attached to this control before it
            ' takes the old one's place, and the layout is recomputed for it.
            value.Griglia = Me
            m_bar = value
            ImpostaERidisegna()
        End Set
    End Property
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    <Category("MideVan")> _
    <Description("Righe")> _
    Public Property GriRighe() As TabRighe
        Get
            Return m_rig
        End Get
        Set(ByVal value As TabRighe)
            ' The row collection must not be Nothing; it and every row in it are attached to this
            ' control before the layout is recomputed.
            value.Griglia = Me
            m_rig = value
            ImpostaERidisegna()
        End Set
    End Property
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    <Category("MideVan")> _
    <Description("Colonne")> _
    Public Property GriColonne() As TabColonne
        Get
            Return m_col
        End Get
        Set(ByVal value As TabColonne)
            ' The column collection must not be Nothing; it and every column in it are attached
            ' before the layout is recomputed.
            value.Griglia = Me
            m_col = value
            ImpostaERidisegna()
        End Set
    End Property
    ''' <summary>
    ''' Changing it recomputes the layout; in Ottimizzato the value only counts toward the natural
    ''' size used for scaling, since the drawn width comes from the leftover space.
    ''' </summary>
    <Category("MideVan")> _
    <DefaultValue(40)> _
    <Description("Larghezza della colonna dei titoli in pixel")> _
    Public Property GriLarghezzaIntestazione() As Integer
        Get
            Return m_lci
        End Get
        Set(ByVal value As Integer)
            If m_lci <> value Then
                m_lci = value
                ImpostaERidisegna()
            End If
        End Set
    End Property
    ''' <summary>
    ''' In Normale this is the drawn title row height; in Ottimizzato it only feeds the natural
    ''' height used for the scale factor.
    ''' </summary>
    <Category("MideVan")> _
    <DefaultValue(20)> _
    <Description("Altezza della riga dei titoli in pixel")> _
    Public Property GriAltezzaIntestazione() As Integer
        Get
            Return m_ari
        End Get
        Set(ByVal value As Integer)
            If m_ari <> value Then
                m_ari = value
                ImpostaERidisegna()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Switching mode recomputes the drawing sizes and turns scrolling on or off.
    ''' </summary>
    <Category("MideVan")> _
    <Description("Tipo di adattamento per il disegno")> _
    Public Property GriAdattamento() As GriTipoAdattamento
        Get
            Return m_ada
        End Get
        Set(ByVal value As GriTipoAdattamento)
            If m_ada <> value Then
                m_ada = value
                ImpostaERidisegna()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Designer reset for GriAdattamento, which has no DefaultValue attribute.
    ''' </summary>
    Friend Sub ResetGriAdattamento()
        m_ada = GriTipoAdattamento.Normale
        ImpostaERidisegna()
    End Sub
    Friend Function ShouldSerializeGriAdattamento() As Boolean
        Return Not (m_ada = GriTipoAdattamento.Normale)
    End Function
    ''' <summary>
    ''' Set True to skip scroll setup and painting while many items change, then False for a
    ''' refresh; sizes are still recalculated on each change, and setting False always recomputes,
    ''' even if it was already False.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Browsable(False)> _
    Public Property GriSospendiDisegno() As Boolean
        Get
            Return m_sr
        End Get
        Set(ByVal value As Boolean)
            m_sr = value
            If Not m_sr Then
                ImpostaERidisegna()
            End If
        End Set
    End Property

#End Region

#Region "Funzioni Pubbliche"
    ''' <summary>
    ''' Returns the indices of every bar whose clamped range contains cell (ir, jc), in ascending
    ''' order; an out-of-range cell gives an empty array, not Nothing. Example: with 5 rows, a bar
    ''' over rows -1 to 10 clamps to 0 to 4 and matches any row.
    ''' </summary>
    Public Function GriCercaBarre(ByVal ir As Integer, ByVal jc As Integer) As Integer()
        Dim i As Integer
        'Esce se i parametri non sono corretti o non c'è corrispondenza fra le barre e gli indici
        If ir < 0 OrElse ir > m_rig.Numero - 1 OrElse jc < 0 OrElse jc > m_col.Numero - 1 Then
            Return New Integer() {}
        End If
        'Cerca le barre corrispondenti
        Dim r As List(Of Integer) = New List(Of Integer)
        For i = 0 To m_bar.Numero - 1
            Dim i0 As Integer, i1 As Integer, j0 As Integer, j1 As Integer
            GriIndiciBarra(i, i0, i1, j0, j1)
            ' An inverted clamped range, such as an unset bar, can never satisfy both tests, so it
            ' matches no cell.
            If (i0 <= ir AndAlso ir <= i1 AndAlso j0 <= jc AndAlso jc <= j1) Then
                r.Add(i)
            End If
        Next i
        Return r.ToArray
    End Function
    'Nel caso in cui la barra non sia interna viene adattata
    Public Sub GriIndiciBarra(ByVal i As Integer, ByRef i0 As Integer, ByRef i1 As Integer, ByRef j0 As Integer, ByRef j1 As Integer)
        i0 = m_bar(i).RigaIniziale : i0 = Math.Max(i0, 0)
        i1 = m_bar(i).RigaFinale : i1 = Math.Min(i1, m_rig.Numero - 1)
        j0 = m_bar(i).ColonnaIniziale : j0 = Math.Max(j0, 0)
        j1 = m_bar(i).ColonnaFinale : j1 = Math.Min(j1, m_col.Numero - 1)
    End Sub
#End Region

#Region "Funzioni e subroutines"
    ''' <summary>
    ''' ImpostaScroll and OnPaint would read the collections, which stay Nothing until they are
    ''' created below; while suspended they return early, and clearing suspension at the end runs
    ''' the first recompute.
    ''' </summary>
    Public Sub New()
        If LicenseManager.UsageMode = LicenseUsageMode.Designtime Then
            FlightControl.LaunchStatusCheck(Me.GetType(), Me, True)
        End If
        Me.GriSospendiDisegno = True
        'Questa chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()
        m_rig = New TabRighe(Me)
        m_col = New TabColonne(Me)
        m_bar = New TabBarre(Me)
        m_lci = 40
        m_lcid = 40
        m_ari = 20
        m_arid = 20
        m_ada = GriTipoAdattamento.Normale
        Me.GriSospendiDisegno = False
        ' Double buffering, with all painting done in WM_PAINT by this code, avoids flicker from
        ' the full redraws in OnPaint.
        Me.SetStyle(ControlStyles.DoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
        Me.UpdateStyles()
    End Sub
    ''' <summary>
    ''' Single refresh path used by every property change and every collection callback: drawing
    ''' sizes first, because ImpostaScroll reads them, then scrolling, then a repaint.
    ''' </summary>
    Private Sub ImpostaERidisegna()
        CalcolaDimensioniDisegno()
        ImpostaScroll()
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Fills m_arid, m_lcid and each row's and column's drawing size from the nominal sizes, either
    ''' copied or scaled to the client area.
    ''' </summary>
    Private Sub CalcolaDimensioniDisegno()
        Dim i As Integer, alt As Integer, larg As Integer
        Dim rap As Double, rape As Double
        Dim sez As Size

        ' Returns early until the constructor has created all three collections.
        If m_rig Is Nothing Then Exit Sub
        If m_col Is Nothing Then Exit Sub
        If m_bar Is Nothing Then Exit Sub

        Select Case m_ada
            Case GriTipoAdattamento.Ottimizzato
                ' The scale factors compare the client size with the natural total size, titles
                ' included, measured with nominal sizes.
                sez = DimensioniTotali(False)
                ' A degenerate natural size leaves the previous drawing sizes untouched.
                If sez.Width <= 0 OrElse sez.Height <= 1 Then Exit Sub
                ' Example: client 400x300, a title column of 40 plus columns of 50 and 50 gives a
                ' natural width of 140, and a title row of 20 plus three rows of 20 gives 80; so
                ' rape = 400/140 ≈ 2.857 and rap = 300/80 = 3.75.
                rape = Me.ClientSize.Width / sez.Width
                rap = Me.ClientSize.Height / sez.Height
                alt = 0
                For i = 0 To m_rig.Numero - 1
                    ' Each scaled height is rounded down and never goes below 10 pixels; in the
                    ' example each row becomes floor(20 × 3.75) = 75, so alt = 225.
                    m_rig(i).AltezzaPerDisegno = Math.Floor(m_rig(i).Altezza * rap)
                    m_rig(i).AltezzaPerDisegno = Math.Max(10, m_rig(i).AltezzaPerDisegno)
                    alt += m_rig(i).AltezzaPerDisegno
                Next
                larg = 0
                For i = 0 To m_col.Numero - 1
                    ' In the example each column becomes floor(50 × 2.857) = 142, so larg = 284.
                    m_col(i).LarghezzaPerDisegno = Math.Floor(m_col(i).Larghezza * rape)
                    m_col(i).LarghezzaPerDisegno = Math.Max(10, m_col(i).LarghezzaPerDisegno)
                    larg += m_col(i).LarghezzaPerDisegno
                Next
                ' The title strips absorb whatever the rows and columns leave, less 2 pixels, with
                ' a 10-pixel minimum: 300 - 225 - 2 = 73 and 400 - 284 - 2 = 114 in the example.
                ' The 10-pixel floors can make the total exceed a very small client area.
                m_arid = Math.Max(Me.ClientSize.Height - alt - 2, 10)
                m_lcid = Math.Max(Me.ClientSize.Width - larg - 2, 10)
            Case Else
                ' Normale copies the nominal sizes, so code reading drawing sizes sees the right
                ' values in both modes.
                m_arid = m_ari
                m_lcid = m_lci
                For i = 0 To m_rig.Numero - 1
                    m_rig(i).AltezzaPerDisegno = m_rig(i).Altezza
                Next
                For i = 0 To m_col.Numero - 1
                    m_col(i).LarghezzaPerDisegno = m_col(i).Larghezza
                Next
        End Select
    End Sub
    ''' <summary>
    ''' Normale sets the scroll area to the full drawn size plus one pixel each way, so the right
    ''' and bottom border lines drawn by DrawRectangle fall inside; a 140x80 grid gets 141x81.
    ''' Ottimizzato turns scrolling off because everything is scaled to fit.
    ''' </summary>
    Private Sub ImpostaScroll()
        If m_sr Then Exit Sub
        Select Case m_ada
            Case GriTipoAdattamento.Normale
                Dim sez As Size = Me.DimensioniTotali(True)
                sez.Width += 1
                sez.Height += 1
                Me.AutoScroll = True
                Me.AutoScrollMinSize = sez
            Case GriTipoAdattamento.Ottimizzato
                Me.AutoScroll = False
        End Select
    End Sub
    ''' <summary>
    ''' The ada flag picks drawing sizes (True) or nominal sizes (False); painting, hit testing and
    ''' the scroll area pass True, and the Ottimizzato scaling passes False to measure the natural
    ''' size.
    ''' </summary>
    Private Function AltezzaRiga0(ByVal ada As Boolean) As Integer
        If ada Then Return m_arid Else Return m_ari
    End Function
    Private Function AltezzaRiga(ByVal irig As Integer, ByVal ada As Boolean) As Integer
        If ada Then Return m_rig(irig).AltezzaPerDisegno Else Return m_rig(irig).Altezza
    End Function
    Private Function LarghezzaColonna0(ByVal ada As Boolean) As Integer
        If ada Then Return m_lcid Else Return m_lci
    End Function
    Private Function LarghezzaColonna(ByVal icol As Integer, ByVal ada As Boolean) As Integer
        If ada Then Return m_col(icol).LarghezzaPerDisegno Else Return m_col(icol).Larghezza
    End Function
    ''' <summary>
    ''' Bar rectangle in client coordinates. It starts just below and right of the title strips,
    ''' shifted by AutoScrollPosition (zero or negative), then adds the sizes before and within the
    ''' clamped range. Example: titles 40x20, rows of 20, columns of 50, no scroll, and a bar over
    ''' rows 1 to 2 and columns 0 to 1 give X 40, Y 40, width 100, height 40.
    ''' </summary>
    Private Function RettangoloBarra(ByVal i As Integer, ByVal ada As Boolean) As Rectangle
        Dim r As Rectangle, p As Point
        Dim i0 As Integer, i1 As Integer, j0 As Integer, j1 As Integer
        GriIndiciBarra(i, i0, i1, j0, j1)
        ' An inverted clamped range gives Rectangle.Empty, which DisegnaBarre skips.
        If i1 < i0 OrElse j1 < j0 Then Return Rectangle.Empty
        p = Me.AutoScrollPosition
        r = New Rectangle(LarghezzaColonna0(ada) + p.X, AltezzaRiga0(ada) + p.Y, 0, 0)
        Dim i2 As Integer, j2 As Integer
        For i2 = 0 To i0 - 1 : r.Y += AltezzaRiga(i2, ada) : Next i2
        For j2 = 0 To j0 - 1 : r.X += LarghezzaColonna(j2, ada) : Next j2
        For i2 = i0 To i1 : r.Height += Me.AltezzaRiga(i2, ada) : Next i2
        For j2 = j0 To j1 : r.Width += Me.LarghezzaColonna(j2, ada) : Next j2
        Return r
    End Function
    ''' <summary>
    ''' Rectangle for row i across the full width of all columns, scroll-adjusted; i must be a valid
    ''' row index.
    ''' </summary>
    Private Function RettangoloRiga(ByVal i As Integer, ByVal ada As Boolean) As Rectangle
        Dim r As Rectangle, p As Point
        p = Me.AutoScrollPosition
        r = New Rectangle(LarghezzaColonna0(ada) + p.X, AltezzaRiga0(ada) + p.Y, 0, 0)
        Dim j As Integer, i2 As Integer
        For j = 0 To m_col.Numero - 1 : r.Width += LarghezzaColonna(j, ada) : Next j
        For i2 = 0 To i - 1 : r.Y += AltezzaRiga(i2, ada) : Next i2
        r.Height = AltezzaRiga(i, ada)
        Return r
    End Function
    ''' <summary>
    ''' Rectangle for column i over the full height of all rows, scroll-adjusted; i must be a valid
    ''' column index.
    ''' </summary>
    Private Function RettangoloColonna(ByVal i As Integer, ByVal ada As Boolean) As Rectangle
        Dim r As Rectangle, p As Point
        p = Me.AutoScrollPosition
        r = New Rectangle(LarghezzaColonna0(ada) + p.X, AltezzaRiga0(ada) + p.Y, 0, 0)
        Dim j As Integer, i2 As Integer
        For j = 0 To i - 1 : r.X += LarghezzaColonna(j, ada) : Next j
        r.Width = LarghezzaColonna(i, ada)
        For i2 = 0 To m_rig.Numero - 1 : r.Height += AltezzaRiga(i2, ada) : Next i2
        Return r
    End Function
    ''' <summary>
    ''' Row title cell: X stays 0, so the title column is pinned horizontally while Y follows
    ''' vertical scrolling.
    ''' </summary>
    Private Function RettangoloTitoloRiga(ByVal i As Integer, ByVal ada As Boolean) As Rectangle
        Dim r As Rectangle, p As Point
        p = Me.AutoScrollPosition
        r = New Rectangle(0, AltezzaRiga0(ada) + p.Y, LarghezzaColonna0(ada), AltezzaRiga(i, ada))
        Dim i2 As Integer
        For i2 = 0 To i - 1 : r.Y += AltezzaRiga(i2, ada) : Next i2
        Return r
    End Function
    ''' <summary>
    ''' Column title cell: Y stays 0, so the title row is pinned vertically while X follows
    ''' horizontal scrolling.
    ''' </summary>
    Private Function RettangoloTitoloColonna(ByVal i As Integer, ByVal ada As Boolean) As Rectangle
        Dim r As Rectangle, p As Point
        p = Me.AutoScrollPosition
        r = New Rectangle(LarghezzaColonna0(ada) + p.X, 0, LarghezzaColonna(i, ada), AltezzaRiga0(ada))
        Dim j As Integer
        For j = 0 To i - 1 : r.X += LarghezzaColonna(j, ada) : Next j
        Return r
    End Function
    ''' <summary>
    ''' Order matters: bars first, then row titles, column titles and finally the corner, so titles
    ''' paint over bars scrolled beneath them and the corner covers the overlap of the two title
    ''' strips. Only bars and titles are drawn; plain cells show the background.
    ''' </summary>
    Private Sub Disegna(ByVal g As Graphics, ByVal ada As Boolean)
        ' A disabled control clears to the window colour instead of BackColor.
        If Me.Enabled Then
            g.Clear(Me.BackColor)
        Else
            g.Clear(SystemColors.Window)
        End If
        DisegnaBarre(g, ada)
        DisegnaRighe(g, ada)
        DisegnaColonne(g, ada)
        DisegnaSpigolo(g, ada)
    End Sub
    Private Sub DisegnaRighe(ByVal g As Graphics, ByVal ada As Boolean)
        Dim p As Point, s As Size, r As Rectangle, i As Integer, sf As StringFormat
        p = Me.AutoScrollPosition
        s = Me.ClientSize
        ' One StringFormat serves all rows: single line, trimmed with an ellipsis, centred
        ' vertically; the later Alignment assignment wins, so the text is left-aligned.
        sf = New StringFormat(StringFormatFlags.NoWrap)
        sf.Trimming = StringTrimming.EllipsisCharacter
        sf.Alignment = StringAlignment.Far
        sf.LineAlignment = StringAlignment.Center
        sf.Alignment = StringAlignment.Near
        r = New Rectangle
        r.X = 0
        r.Y = AltezzaRiga0(ada) + p.Y
        r.Width = LarghezzaColonna0(ada)
        For i = 0 To m_rig.Numero - 1
            r.Height = AltezzaRiga(i, ada)
            ' Rows wholly above or below the client area are skipped, but Y still advances so
            ' later rows land in the right place.
            If Not (r.Bottom < 0 Or r.Top > s.Height) Then
                DisegnaTitoloRiga(g, sf, r, i)
            End If
            r.Y += r.Height
        Next i
        sf.Dispose()
    End Sub
    Private Sub DisegnaColonne(ByVal g As Graphics, ByVal ada As Boolean)
        Dim p As Point, s As Size, r As Rectangle, i As Integer, sf As StringFormat
        p = Me.AutoScrollPosition
        s = Me.ClientSize
        sf = New StringFormat(StringFormatFlags.NoWrap)
        sf.Trimming = StringTrimming.EllipsisCharacter
        sf.Alignment = StringAlignment.Far
        sf.LineAlignment = StringAlignment.Center
        ' Column titles end up horizontally centred, since this second Alignment assignment
        ' overrides the first.
        sf.Alignment = StringAlignment.Center
        r = New Rectangle()
        r.X = LarghezzaColonna0(ada) + p.X
        r.Y = 0
        r.Height = AltezzaRiga0(ada)
        For i = 0 To m_col.Numero - 1
            r.Width = Me.LarghezzaColonna(i, ada)
            ' Columns wholly left or right of the client area are skipped while X keeps advancing.
            If Not (r.Right < 0 Or r.Left > s.Width) Then
                DisegnaTitoloColonna(g, sf, r, i)
            End If
            r.X += r.Width
        Next i
        sf.Dispose()
    End Sub
    Private Sub DisegnaBarre(ByVal g As Graphics, ByVal ada As Boolean)
        Dim p As Point, s As Size, i As Integer, r As Rectangle, sf As StringFormat
        p = Me.AutoScrollPosition
        s = Me.ClientSize
        sf = New StringFormat(StringFormatFlags.NoWrap)
        sf.Trimming = StringTrimming.EllipsisCharacter
        sf.Alignment = StringAlignment.Far
        sf.LineAlignment = StringAlignment.Center
        sf.Alignment = StringAlignment.Near
        ' Bars are tested against the client rectangle on both axes; the test ignores the title
        ' strips, so a bar partly under them is still drawn and then covered by the titles.
        For i = 0 To m_bar.Numero - 1
            r = Me.RettangoloBarra(i, ada)
            If r.IsEmpty Then Continue For
            If Not (r.Bottom < 0 Or r.Top > s.Height Or r.Right < 0 Or r.Left > s.Width) Then
                DisegnaBarra(g, sf, r, i)
            End If
        Next i
        sf.Dispose()
    End Sub
    ''' <summary>
    ''' The top-left corner is drawn unscrolled at the drawing title sizes, on top of everything
    ''' else.
    ''' </summary>
    Private Sub DisegnaSpigolo(ByVal g As Graphics, ByVal ada As Boolean)
        Dim r As Rectangle
        r = New Rectangle(0, 0, LarghezzaColonna0(ada), AltezzaRiga0(ada))
        g.FillRectangle(SystemBrushes.Control, r)
        g.DrawRectangle(SystemPens.ControlDark, r.Left, r.Top, r.Width, r.Height)
    End Sub
    ''' <summary>
    ''' Fill, dark border, then the title text in the row's colours; each brush is created per call
    ''' and disposed, while system pens are shared and not disposed.
    ''' </summary>
    Private Sub DisegnaTitoloRiga(ByVal g As Graphics, ByVal sf As StringFormat, ByVal r0 As Rectangle, ByVal i As Integer)
        Dim b As Brush
        b = New SolidBrush(m_rig(i).ColSfondo)
        g.FillRectangle(b, r0)
        b.Dispose()
        g.DrawRectangle(SystemPens.ControlDarkDark, r0.Left, r0.Top, r0.Width, r0.Height)
        b = New SolidBrush(m_rig(i).ColTesto)
        g.DrawString(m_rig(i).Titolo, Me.Font, b, New RectangleF(r0.X, r0.Y, r0.Width, r0.Height), sf)
        b.Dispose()
    End Sub
    ''' <summary>
    ''' Same drawing steps as a row title, using the column's colours and title.
    ''' </summary>
    Private Sub DisegnaTitoloColonna(ByVal g As Graphics, ByVal sf As StringFormat, ByVal r0 As Rectangle, ByVal i As Integer)
        Dim b As Brush
        b = New SolidBrush(m_col(i).ColSfondo)
        g.FillRectangle(b, r0)
        b.Dispose()
        g.DrawRectangle(SystemPens.ControlDarkDark, r0.Left, r0.Top, r0.Width, r0.Height)
        b = New SolidBrush(m_col(i).ColTesto)
        g.DrawString(m_col(i).Titolo, Me.Font, b, New RectangleF(r0.X, r0.Y, r0.Width, r0.Height), sf)
        b.Dispose()
    End Sub
    ''' <summary>
    ''' Draws the bar's Testo inside its rectangle with the bar's own colours, using the same fill,
    ''' border and text steps as the titles.
    ''' </summary>
    Private Sub DisegnaBarra(ByVal g As Graphics, ByVal sf As StringFormat, ByVal r0 As Rectangle, ByVal i As Integer)
        Dim b As Brush
        b = New SolidBrush(m_bar(i).ColSfondo)
        g.FillRectangle(b, r0)
        b.Dispose()
        g.DrawRectangle(SystemPens.ControlDarkDark, r0.Left, r0.Top, r0.Width, r0.Height)
        b = New SolidBrush(m_bar(i).ColTesto)
        g.DrawString(m_bar(i).Testo, Me.Font, b, New RectangleF(r0.X, r0.Y, r0.Width, r0.Height), sf)
        b.Dispose()
    End Sub
    ''' <summary>
    ''' Hit test in client coordinates: returns the zone and sets ics and jcs (row and column) for
    ''' the item hit, or leaves them at -1; r0 receives the last rectangle tried.
    ''' </summary>
    Private Function CercaCella(ByVal x As Integer, ByVal y As Integer, ByRef ics As Integer, ByRef jcs As Integer, ByRef r0 As Rectangle, ByVal ada As Boolean) As GriZona
        Dim p As Point = Me.AutoScrollPosition
        ics = -1 : jcs = -1
        If x < 0 Or y < 0 Then Return GriZona.Nessuna
        ' The corner is tested first and without scroll offset, since it never moves; the <= tests
        ' put the boundary lines in the title strips. Example: with a title column of 40 and a
        ' title row of 20, a press at (40, 20) counts as the corner.
        If x <= LarghezzaColonna0(ada) AndAlso y <= AltezzaRiga0(ada) Then Return GriZona.TastoRigheColonne
        ' Left strip: scan the row titles from the top, scroll-adjusted on Y only. Example: no
        ' scroll, rows of 20, press at (10, 50): row 0 spans Y 20 to 39 and row 1 spans 40 to 59,
        ' so ics = 1 and the zone is TitoloRighe.
        If x <= LarghezzaColonna0(ada) Then
            r0.Y = AltezzaRiga0(ada) + p.Y
            r0.X = 0
            r0.Width = LarghezzaColonna0(ada)
            For i = 0 To m_rig.Numero - 1
                r0.Height = AltezzaRiga(i, ada)
                ' Contains excludes the right and bottom edges, so a point on a shared edge
                ' belongs to the next row.
                If r0.Contains(x, y) Then
                    ics = i
                    Return GriZona.TitoloRighe
                End If
                r0.Y += r0.Height
            Next i
        ElseIf y <= AltezzaRiga0(ada) Then
            r0.Y = 0
            r0.X = LarghezzaColonna0(ada) + p.X
            r0.Height = AltezzaRiga0(ada)
            For j = 0 To m_col.Numero - 1
                r0.Width = Me.LarghezzaColonna(j, ada)
                If r0.Contains(x, y) Then
                    jcs = j
                    Return GriZona.TitoloColonne
                End If
                r0.X += r0.Width
            Next j
        Else
            ' Cell area: scan each row and, within it, each column until a cell contains the
            ' point; a point past the last row or column falls through to Nessuna.
            r0.Y = AltezzaRiga0(ada) + p.Y
            For i = 0 To m_rig.Numero - 1
                r0.X = LarghezzaColonna0(ada) + p.X
                r0.Height = AltezzaRiga(i, ada)
                For j = 0 To m_col.Numero - 1
                    r0.Width = LarghezzaColonna(j, ada)
                    If r0.Contains(x, y) Then
                        ics = i : jcs = j
                        Return GriZona.Griglia
                    End If
                    r0.X += r0.Width
                Next j
                r0.Y += r0.Height
            Next i
        End If
        Return GriZona.Nessuna
    End Function
    ''' <summary>
    ''' Sum of the row heights and column widths, titles excluded.
    ''' </summary>
    Private Function DimensioniGriglia(ByVal ada As Boolean) As Size
        Dim i As Integer
        Dim sze As Size
        sze = New Size(0, 0)
        For i = 0 To m_rig.Numero - 1 : sze.Height += AltezzaRiga(i, ada) : Next i
        For i = 0 To m_col.Numero - 1 : sze.Width += LarghezzaColonna(i, ada) : Next i
        Return sze
    End Function
    ''' <summary>
    ''' Adds the title column and title row; DimensioniTotali(False) feeds the Ottimizzato scaling
    ''' and DimensioniTotali(True) the Normale scroll area.
    ''' </summary>
    Private Function DimensioniTotali(ByVal ada As Boolean) As Size
        Dim sze As Size
        sze = Me.DimensioniGriglia(ada)
        sze.Width += LarghezzaColonna0(ada)
        sze.Height += AltezzaRiga0(ada)
        Return sze
    End Function
    ''' <summary>
    ''' IsGriMouseDownEvent is the hidden delegate field VB creates for the event, and it is Nothing
    ''' when there are no handlers. Handlers run one at a time in subscription order and share the
    ''' same arguments; an exception in one stops the rest.
    ''' </summary>
    Private Sub SegnalaISGriMouseDown(ByVal i As Integer, ByVal j As Integer, ByVal z As GriZona, ByVal b As MouseButtons)
        If IsGriMouseDownEvent Is Nothing Then Exit Sub
        Dim e As ISGriMouseEventArgs = New ISGriMouseEventArgs(i, j, z, b)
        For Each del As IsGriMouseDownEventHandler In IsGriMouseDownEvent.GetInvocationList()
            del(Me, e)
        Next
    End Sub
    ''' <summary>
    ''' Every callback from the items and collections ends in a full ImpostaERidisegna, whatever
    ''' row, column or bar changed.
    ''' </summary>
    Private Sub RigaCambiata(ByVal ind As Integer)
        ImpostaERidisegna()
    End Sub
    Private Sub ColonnaCambiata(ByVal ind As Integer)
        ImpostaERidisegna()
    End Sub
    Private Sub BarraCambiata()
        ImpostaERidisegna()
    End Sub
    Private Sub RigaAggiunta(ByVal ind As Integer)
        ImpostaERidisegna()
    End Sub
    Private Sub ColonnaAggiunta(ByVal ind As Integer)
        ImpostaERidisegna()
    End Sub
    Private Sub BarraAggiunta()
        ImpostaERidisegna()
    End Sub
    Private Sub RigaEliminata(ByVal ind As Integer)
        ImpostaERidisegna()
    End Sub
    Private Sub ColonnaEliminata(ByVal ind As Integer)
        ImpostaERidisegna()
    End Sub
    Private Sub BarraEliminata()
        ImpostaERidisegna()
    End Sub
    Private Sub RigheEliminate()
        ImpostaERidisegna()
    End Sub
    Private Sub ColonneEliminate()
        ImpostaERidisegna()
    End Sub
    Private Sub BarreEliminate()
        ImpostaERidisegna()
    End Sub
#End Region

#Region "Funzioni e subroutines protected"
    ''' <summary>
    ''' The title strips are drawn at fixed positions while the content scrolls, so before the base
    ''' handling of some messages the affected strip is invalidated for repaint: for message 277 the
    ''' top band of drawing title height plus one, for 276 the left band of drawing title width plus
    ''' one, and for 522 the whole control.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Dim sze As Size = Me.ClientSize
        If m.Msg = 277 Then
            Me.Invalidate(New Rectangle(0, 0, sze.Width, AltezzaRiga0(True) + 1))
        End If
        If m.Msg = 276 Then
            Me.Invalidate(New Rectangle(0, 0, LarghezzaColonna0(True) + 1, sze.Height))
        End If
        If m.Msg = 522 Then
            Me.Invalidate()
        End If
        MyBase.WndProc(m)
    End Sub
    ''' <summary>
    ''' Paints with drawing sizes; in Normale these equal the nominal ones, so one path serves both
    ''' modes. Nothing is drawn while suspended.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        If m_sr Then Exit Sub
        Disegna(e.Graphics, True)
    End Sub
    ''' <summary>
    ''' A resize changes the Ottimizzato scale factors and the visible area, so the layout is
    ''' recomputed.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        MyBase.OnResize(e)
        ImpostaERidisegna()
    End Sub
    ''' <summary>
    ''' Hit-tests the press with drawing sizes and raises IsGriMouseDown even when nothing was hit,
    ''' with zone Nessuna and both indices -1.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim ir As Integer, jc As Integer, r0 As Rectangle, z As GriZona
        MyBase.OnMouseDown(e)
        z = CercaCella(e.X, e.Y, ir, jc, r0, True)
        SegnalaISGriMouseDown(ir, jc, z, e.Button)
    End Sub
#End Region

End Class
