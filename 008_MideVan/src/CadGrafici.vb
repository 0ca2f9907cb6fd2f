' Defines two editable fill settings for a drawing style: the fill of a symbol (flat color,
' pattern, tiles, linear gradient or combinations) and a color scale that maps numeric levels to
' colors. Each data class keeps a reference to its owning CadStile and calls SegnalaStileCambiato
' from its setters, so the style learns of every edit. Both classes carry their own binary
' serialization, which leaves the owner reference out, and a TypeConverter that lets the property
' grid rebuild them and lets designer code serialization recreate them through a Friend
' constructor. Clone and Equals let callers copy and compare settings, with the owner reference
' ignored by Equals.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.Serialization

''' <summary>
''' Dati di tinta simbolo.
''' </summary>
<Serializable(), TypeConverter(GetType(CadDatiTintaConverter))> Public Class CadDatiTinta
    Implements ICloneable, ISerializable

    ''' <summary>
    ''' ColoreMedio maps each of these kinds to one representative color, and the converter's text
    ''' form of a tint is the member name, such as "GradienteLineare".
    ''' </summary>
    <Serializable()> Public Enum TipoRetino
        ''' <summary>
        ''' Colore piatto.
        ''' </summary>
        Colore = 0
        ''' <summary>
        ''' Motivo.
        ''' </summary>
        Motivo = 1
        ''' <summary>
        ''' Gradiente lineare
        ''' </summary>
        GradienteLineare = 2
        ''' <summary>
        ''' Piastrellato
        ''' </summary>
        Piastrellato = 3
        ''' <summary>
        ''' Colore e motivo
        ''' </summary>
        MotivoEColore = 4
        ''' <summary>
        ''' Like Colore and MotivoEColore, this kind takes its average color from the flat fill
        ''' color in ColoreMedio.
        ''' </summary>
        PiastrellaEColore = 5
    End Enum

    ''' <summary>
    ''' Only stored, compared and serialized here; every constructor and ResetMotivoStile use
    ''' CroceDiagonale as the default.
    ''' </summary>
    <Serializable()> Public Enum StileMotivo
        Orizzontale = 0
        Verticale = 1
        DiagonaleAvanti = 2
        DiagonaleIndietro = 3
        Croce = 4
        CroceDiagonale = 5
        GrigliaLarga = 6
        GrigliaMedioLarga = 7
        GrigliaMedia = 8
        GrigliaMedioFine = 9
        GrigliaFine = 10
    End Enum

    ''' <summary>
    ''' Owning style, notified by each setter that changes a value; it is not serialized and is not
    ''' part of Equals, so a deserialized or converter-built instance starts with Nothing here.
    ''' </summary>
    Private m_srif As CadStile

    Private m_tr As TipoRetino          ' tipo di riempimento (solido, hatch, gradiente, ecc...)

    Private m_col As Color              ' colore in caso di riempimento solido

    ' motivo
    Private m_sm As StileMotivo         ' stile del motivo di riempimento
    Private m_cm As Color               ' colore del motivo

    ' piastrella
    Private m_sp As Risorse.NomeImmagine        ' nome dello stile di piastrella
    Private m_spang As Single           ' angolo di rotazione nello spazio immagine
    Private m_spsca As Single           ' fattore di scala nello spazio modello


    ' gradiente lineare
    Private m_glcol0 As Color           ' primo colore
    Private m_glcol1 As Color           ' secondo colore
    Private m_glang As Single           ' angolo di variazione dei colori

    ''' <summary>
    ''' costruttore standard
    ''' </summary>
    Friend Sub New(ByVal srif As CadStile)
        ' Uses the same defaults that the Reset and ShouldSerialize methods and the DefaultValue
        ' attributes test against, so a fresh instance writes no property in designer code.
        Me.New(srif, TipoRetino.Colore, Color.Black, StileMotivo.CroceDiagonale, Color.Black, CType(14, Risorse.NomeImmagine), 0.0!, 1.0!, Color.Red, Color.Blue, 0.0!)
    End Sub

    ''' <summary>
    ''' costruttore completo
    ''' </summary>
    Friend Sub New(ByVal srif As CadStile, ByVal tr As TipoRetino, ByVal col As Color, _
                   ByVal sm As StileMotivo, ByVal cm As Color, _
                   ByVal sp As Risorse.NomeImmagine, ByVal spang As Single, ByVal spsca As Single, _
                   ByVal glcol0 As Color, ByVal glcol1 As Color, ByVal glang As Single)
        ' Every other constructor ends here, so this is the single place where all eleven fields
        ' are set.
        m_srif = srif

        m_tr = tr

        m_col = col

        m_sm = sm
        m_cm = cm

        m_sp = sp
        m_spang = spang
        m_spsca = spsca

        m_glcol0 = glcol0
        m_glcol1 = glcol1
        m_glang = glang
    End Sub

    ''' <summary>
    ''' costruttore standard
    ''' </summary>
    Friend Sub New(ByVal tr As TipoRetino)
        ' Builds a tint with no owning style; Stile must be assigned before any setter is used,
        ' since setters call into it.
        Me.New(Nothing, tr, Color.Black, StileMotivo.CroceDiagonale, Color.Black, CType(14, Risorse.NomeImmagine), 0.0!, 1.0!, Color.Red, Color.Blue, 0.0!)
    End Sub

    ''' <summary>
    ''' costruttore completo
    ''' </summary>
    Friend Sub New(ByVal tr As TipoRetino, ByVal col As Color, _
                   ByVal sm As StileMotivo, ByVal cm As Color, _
                   ByVal sp As Risorse.NomeImmagine, ByVal spang As Single, ByVal spsca As Single, _
                   ByVal glcol0 As Color, ByVal glcol1 As Color, ByVal glang As Single)
        ' Parameter order here is exactly the one CadDatiTintaConverter passes to GetConstructor
        ' and CreateInstance, so any change must be mirrored there.
        Me.New(Nothing, tr, col, sm, cm, sp, spang, spsca, glcol0, glcol1, glang)
    End Sub

    ''' <summary>
    ''' Deserializzazione
    ''' </summary>
    Private Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' The owner is not part of the stream; whoever deserializes must assign Stile afterwards.
        m_srif = Nothing

        ' Keys read here must match the keys written in GetObjectData one for one, or GetValue
        ' throws on load.
        m_tr = CType(info.GetValue("TipoRetino", GetType(TipoRetino)), TipoRetino)

        m_col = CType(info.GetValue("Colore", GetType(Color)), Color)

        m_sm = CType(info.GetValue("StileMotivo", GetType(StileMotivo)), StileMotivo)
        m_cm = CType(info.GetValue("ColoreMotivo", GetType(Color)), Color)

        m_sp = CType(info.GetValue("StilePiastrella", GetType(Risorse.NomeImmagine)), Risorse.NomeImmagine)
        ' Singles are read with GetSingle, matching the untyped AddValue overloads used for them
        ' when writing.
        m_spang = info.GetSingle("SPAngolo")
        m_spsca = info.GetSingle("SPScala")

        m_glcol0 = CType(info.GetValue("GLColore0", GetType(Color)), Color)
        m_glcol1 = CType(info.GetValue("GLColore1", GetType(Color)), Color)
        m_glang = info.GetSingle("GLAngolo")

    End Sub

    ''' <summary>
    ''' Serializzazione
    ''' </summary>
    Private Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializable.GetObjectData
        ' Writes all fields except the owning style, under the same names the deserialization
        ' constructor reads.
        info.AddValue("TipoRetino", m_tr, GetType(TipoRetino))

        info.AddValue("Colore", m_col, GetType(Color))

        info.AddValue("StileMotivo", m_sm, GetType(StileMotivo))
        info.AddValue("ColoreMotivo", m_cm, GetType(Color))

        info.AddValue("StilePiastrella", m_sp, GetType(Risorse.NomeImmagine))
        info.AddValue("SPAngolo", m_spang)
        info.AddValue("SPScala", m_spsca)

        info.AddValue("GLColore0", m_glcol0, GetType(Color))
        info.AddValue("GLColore1", m_glcol1, GetType(Color))
        info.AddValue("GLAngolo", m_glang)
    End Sub

    ''' <summary>
    ''' Stile associato
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Friend Property Stile() As CadStile
        Get
            ' Hidden from the grid and from designer serialization, so the owner link is kept only
            ' in memory.
            Return m_srif
        End Get
        Set(ByVal value As CadStile)
            m_srif = value
        End Set
    End Property

    ''' <summary>
    ''' Tipo di riempimento
    ''' </summary>
    <Category("MideVan"), Description("Tipo di riempimento.")> _
    Public Property Tipo() As TipoRetino
        Get
            Return m_tr
        End Get
        Set(ByVal value As TipoRetino)
            ' Notifies the style only when the value actually changes, which avoids redundant
            ' redraws when the grid reassigns the same value.
            If Not (m_tr = value) Then
                m_tr = value
                m_srif.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Called by the property grid's Reset command through the naming convention; it does not
    ''' notify the style.
    ''' </summary>
    Friend Sub ResetTipo()
        m_tr = TipoRetino.Colore
    End Sub

    ''' <summary>
    ''' Designer code writes Tipo only when it differs from Colore, the default set by the
    ''' constructors.
    ''' </summary>
    Friend Function ShouldSerializeTipo() As Boolean
        Return Not (m_tr = TipoRetino.Colore)
    End Function

    <Category("MideVan"), Description("Colore nel caso di retino tipo colorato.")> _
    Public Property Colore() As Color
        Get
            Return m_col
        End Get
        Set(ByVal value As Color)
            ' Colors are compared by ARGB, so a named color and an unnamed color with the same
            ' components count as equal and do not trigger a notification.
            If Not (m_col.ToArgb = value.ToArgb) Then
                m_col = value
                m_srif.SegnalaStileCambiato()
            End If
        End Set
    End Property

    Friend Sub ResetColore()
        m_col = Color.Black
    End Sub

    Friend Function ShouldSerializeColore() As Boolean
        ' Default test by ARGB, consistent with the setter and with Equals.
        Return Not (m_col.ToArgb = Color.Black.ToArgb)
    End Function


    ''' <summary>
    ''' Stile associato ad un motivo
    ''' </summary>
    <Category("MideVan"), Description("Stile del motivo nel caso di retino di tipo motivo.")> _
    Public Property MotivoStile() As StileMotivo
        Get
            Return m_sm
        End Get
        Set(ByVal value As StileMotivo)
            ' Same change-then-notify rule as the other setters; enum values compare directly.
            If Not (m_sm = value) Then
                m_sm = value
                m_srif.SegnalaStileCambiato()
            End If
        End Set
    End Property

    Friend Sub ResetMotivoStile()
        m_sm = StileMotivo.CroceDiagonale
    End Sub

    Friend Function ShouldSerializeMotivoStile() As Boolean
        Return Not (m_sm = StileMotivo.CroceDiagonale)
    End Function

    ''' <summary>
    ''' Colore di un motivo
    ''' </summary>
    <Category("MideVan"), Description("Colore nel caso di retino tipo motivo.")> _
    Public Property MotivoColore() As Color
        Get
            Return m_cm
        End Get
        Set(ByVal value As Color)
            ' ARGB comparison again, so only a visible color change reaches the style.
            If Not (m_cm.ToArgb = value.ToArgb) Then
                m_cm = value
                m_srif.SegnalaStileCambiato()
            End If
        End Set
    End Property

    Friend Sub ResetMotivoColore()
        m_cm = Color.Black
    End Sub

    Friend Function ShouldSerializeMotivoColore() As Boolean
        Return Not (m_cm.ToArgb = Color.Black.ToArgb)
    End Function

    ''' <summary>
    ''' Stile di una piastrella
    ''' </summary>
    <Category("MideVan"), Description("Stile della piastrella nel caso di retino di tipo piastrellato.")> _
    Public Property Piastrella() As Risorse.NomeImmagine
        Get
            Return m_sp
        End Get
        Set(ByVal value As Risorse.NomeImmagine)
            ' Any change of tile image notifies the style.
            If Not (m_sp = value) Then
                m_sp = value
                m_srif.SegnalaStileCambiato()
            End If
        End Set
    End Property

    Friend Sub ResetPiastrella()
        ' Resets to the same image value used by the constructors; ShouldSerializePiastrella tests
        ' for that same value.
        m_sp = CType(14, Risorse.NomeImmagine)
    End Sub

    Friend Function ShouldSerializePiastrella() As Boolean
        Return Not (m_sp = CType(14, Risorse.NomeImmagine))
    End Function

    ''' <summary>
    ''' Angolo rispetto all'asse x dell'immagine
    ''' </summary>
    <Category("MideVan"), _
    Description("Angolo nel caso di retino tipo piastrellato."), _
    Editor(GetType(CadCtrPropAngolo), GetType(System.Drawing.Design.UITypeEditor)), _
    DefaultValue(0.0!)> Public Property PiastrellaAngolo() As Single
        Get
            ' Unlike the color properties, this one relies on the DefaultValue attribute instead
            ' of a Reset/ShouldSerialize pair to decide when to write it.
            Return m_spang
        End Get
        Set(ByVal value As Single)
            ' Exact Single comparison: any difference, however small, counts as a change.
            If Not (m_spang = value) Then
                m_spang = value
                m_srif.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' fattore di scala dell'immagine
    ''' </summary>
    <Category("MideVan"), _
    Description("Scala nel caso di retino tipo piastrellato."), _
    DefaultValue(1.0!)> Public Property PiastrellaScala() As Single
        Get
            Return m_spsca
        End Get
        Set(ByVal value As Single)
            ' Scale is stored as given; no range check is applied, so zero or negative values are
            ' accepted.
            If Not (m_spsca = value) Then
                m_spsca = value
                m_srif.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Primo colore di un gradiente lineare
    ''' </summary>
    <Category("MideVan"), Description("Primo colore nel caso di retino tipo gradiente lineare.")> _
    Public Property GradLinColore0() As Color
        Get
            Return m_glcol0
        End Get
        Set(ByVal value As Color)
            ' The gradient colors use Red and Blue as defaults, matching the constructors.
            If Not (m_glcol0.ToArgb = value.ToArgb) Then
                m_glcol0 = value
                m_srif.SegnalaStileCambiato()
            End If
        End Set
    End Property

    Friend Sub ResetGradLinColore0()
        m_glcol0 = Color.Red
    End Sub

    ''' <summary>
    ''' Written by designer code only when the first gradient color is not Red by ARGB.
    ''' </summary>
    Friend Function ShouldSerializeGradLinColore0() As Boolean
        Return Not (m_glcol0.ToArgb = Color.Red.ToArgb)
    End Function

    ''' <summary>
    ''' Secondo colore di un gradiente lineare
    ''' </summary>
    <Category("MideVan"), Description("Secondo colore nel caso di retino tipo gradiente lineare.")> _
    Public Property GradLinColore1() As Color
        Get
            Return m_glcol1
        End Get
        Set(ByVal value As Color)
            If Not (m_glcol1.ToArgb = value.ToArgb) Then
                m_glcol1 = value
                m_srif.SegnalaStileCambiato()
            End If
        End Set
    End Property

    Friend Sub ResetGradLinColore1()
        m_glcol1 = Color.Blue
    End Sub

    ''' <summary>
    ''' Written only when the second gradient color is not Blue by ARGB.
    ''' </summary>
    Friend Function ShouldSerializeGradLinColore1() As Boolean
        Return Not (m_glcol1.ToArgb = Color.Blue.ToArgb)
    End Function

    ''' <summary>
    ''' Angolo nello spazio modello
    ''' </summary>
    <Category("MideVan"), _
    Editor(GetType(CadCtrPropAngolo), GetType(System.Drawing.Design.UITypeEditor)), _
    Description("Angolo nel caso di retino tipo gradiente lineare."), _
    DefaultValue(0.0!)> Public Property GradLinAngolo() As Single
        Get
            Return m_glang
        End Get
        Set(ByVal value As Single)
            ' Angle is stored without normalization, so for example 360 and 0 are different values
            ' and both notify on change.
            If Not (m_glang = value) Then
                m_glang = value
                m_srif.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Colore medio
    ''' </summary>
    Friend Function ColoreMedio() As Color
        ' Picks one color to stand for the whole fill: kinds that include a flat color return it
        ' even when a pattern or tile is also drawn.
        Select Case m_tr

            Case TipoRetino.Colore, TipoRetino.MotivoEColore, TipoRetino.PiastrellaEColore
                Return m_col
            Case TipoRetino.Motivo
                Return m_cm
            Case TipoRetino.Piastrellato
                ' Tiles alone have no color stored here, so black is returned.
                Return Color.Black
            Case TipoRetino.GradienteLineare
                ' For a gradient the result comes from Col.ColoreMedio applied to the two end
                ' colors.
                Return Col.ColoreMedio(m_glcol0, m_glcol1)

        End Select
        ' Reached only for a TipoRetino value outside the listed members.
        Return Color.Black
    End Function

    ''' <summary>
    ''' Clone
    ''' </summary>
    Private Function CloneICloneable() As Object Implements System.ICloneable.Clone
        ' Explicit ICloneable implementation forwarding to the typed Clone.
        Return Clone()
    End Function
    Friend Function Clone() As CadDatiTinta
        ' Shallow copy: all fill fields are value types and are copied, while the clone shares the
        ' same owning style reference.
        Return CType(MemberwiseClone(), CadDatiTinta)
    End Function

    ''' <summary>
    ''' Confronto
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        ' Equality covers every fill field but not the owning style, so tints of two different
        ' styles can be equal.
        If obj Is Nothing Then Return False
        If Not (TypeOf obj Is CadDatiTinta) Then Return False
        Dim o As CadDatiTinta = CType(obj, CadDatiTinta)

        ' Fields are compared in order and the first difference returns False; colors use ARGB,
        ' enums and Singles compare directly.
        If Not (m_tr = o.m_tr) Then Return False

        ' colore nel caso di riempimento solido
        If Not (m_col.ToArgb = o.m_col.ToArgb) Then Return False

        ' colore del motivo
        If Not (m_sm = o.m_sm) Then Return False
        If Not (m_cm.ToArgb = o.m_cm.ToArgb) Then Return False

        If Not (m_sp = o.m_sp) Then Return False
        If Not (m_spang = o.m_spang) Then Return False
        If Not (m_spsca = o.m_spsca) Then Return False

        If Not (m_glcol0.ToArgb = o.m_glcol0.ToArgb) Then Return False
        If Not (m_glcol1.ToArgb = o.m_glcol1.ToArgb) Then Return False
        If Not (m_glang = o.m_glang) Then Return False

        Return True

    End Function

End Class

''' <summary>
''' Converter
''' </summary>
Public Class CadDatiTintaConverter
    Inherits ExpandableObjectConverter

    ''' <summary>
    ''' Returning True makes the property grid rebuild the whole tint through CreateInstance
    ''' whenever one of its expanded sub-properties is edited.
    ''' </summary>
    Public Overrides Function GetCreateInstanceSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Keys are the public property names; the new tint has no owning style, so the caller must
    ''' assign Stile before using setters.
    ''' </summary>
    Public Overrides Function CreateInstance(ByVal context As System.ComponentModel.ITypeDescriptorContext, _
                                             ByVal propertyValues As System.Collections.IDictionary) As Object
        Return New CadDatiTinta( _
                    CType(propertyValues("Tipo"), CadDatiTinta.TipoRetino), _
                    CType(propertyValues("Colore"), Color), _
                    CType(propertyValues("MotivoStile"), CadDatiTinta.StileMotivo), _
                    CType(propertyValues("MotivoColore"), Color), _
                    CType(propertyValues("Piastrella"), Risorse.NomeImmagine), _
                    CType(propertyValues("PiastrellaAngolo"), Single), _
                    CType(propertyValues("PiastrellaScala"), Single), _
                    CType(propertyValues("GradLinColore0"), Color), _
                    CType(propertyValues("GradLinColore1"), Color), _
                    CType(propertyValues("GradLinAngolo"), Single))
    End Function

    Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, _
                                             ByVal sourceType As System.Type) As Boolean
        ' Strings are reported as not convertible, so the grid does not offer text editing of the
        ' collapsed summary.
        If sourceType Is GetType(String) Then
            Return False
        End If
        Return MyBase.CanConvertFrom(context, sourceType)

    End Function

    Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
        ' Required so designer code serialization can ask for an InstanceDescriptor and emit a
        ' constructor call.
        If destinationType Is GetType(System.ComponentModel.Design.Serialization.InstanceDescriptor) Then
            Return True
        End If
        Return MyBase.CanConvertTo(context, destinationType)
    End Function

    Public Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, _
                                          ByVal info As System.Globalization.CultureInfo, ByVal value As Object) As Object
        ' Parses only the fill kind from the text, trimmed, e.g. " Motivo " gives a pattern tint;
        ' all other fields take the constructor defaults.
        If TypeOf value Is String Then
            Try
                Dim s As String = CType(value, String)
                Return New CadDatiTinta(CType([Enum].Parse(GetType(CadDatiTinta.TipoRetino), s.Trim), CadDatiTinta.TipoRetino))
            Catch
            End Try
            ' Any parse failure is swallowed above and reported as this single ArgumentException.
            Throw New ArgumentException("The arguments were not valid.")
        End If
        Return MyBase.ConvertFrom(context, info, value)
    End Function

    Public Overloads Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, _
                                                  ByVal culture As System.Globalization.CultureInfo, _
                                                  ByVal value As Object, _
                                                  ByVal destinationType As Type) As Object
        If TypeOf value Is CadDatiTinta Then
            ' The collapsed text shown in the grid is just the fill kind name.
            If destinationType Is GetType(System.String) Then
                Dim lt As CadDatiTinta = CType(value, CadDatiTinta)
                Return lt.Tipo.ToString
            End If
            ' Describes the tint as a call to the ten-parameter constructor without the owning
            ' style.
            If destinationType Is GetType(System.ComponentModel.Design.Serialization.InstanceDescriptor) Then
                Dim ctor As ConstructorInfo

                Dim lt As CadDatiTinta = CType(value, CadDatiTinta)

                ' Both arrays hold ten entries, indices 0 to 9, one per constructor parameter in
                ' declaration order.
                Dim arguments(9) As Object
                Dim types(9) As Type
                types(0) = GetType(CadDatiTinta.TipoRetino)
                arguments(0) = lt.Tipo
                types(1) = GetType(Color)
                arguments(1) = lt.Colore
                types(2) = GetType(CadDatiTinta.StileMotivo)
                arguments(2) = lt.MotivoStile
                types(3) = GetType(Color)
                arguments(3) = lt.MotivoColore
                types(4) = GetType(Risorse.NomeImmagine)
                arguments(4) = lt.Piastrella
                types(5) = GetType(Single)
                arguments(5) = lt.PiastrellaAngolo
                types(6) = GetType(Single)
                arguments(6) = lt.PiastrellaScala
                types(7) = GetType(Color)
                arguments(7) = lt.GradLinColore0
                types(8) = GetType(Color)
                arguments(8) = lt.GradLinColore1
                types(9) = GetType(Single)
                arguments(9) = lt.GradLinAngolo
                ' NonPublic is needed because the target constructor is Friend; if its parameter
                ' list no longer matches types, GetConstructor returns Nothing.
                ctor = GetType(CadDatiTinta).GetConstructor(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, types, Nothing)
                Return New System.ComponentModel.Design.Serialization.InstanceDescriptor(ctor, arguments)
            End If
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function

End Class

''' <summary>
''' Dati di scala di colore
''' </summary>
<Serializable(), TypeConverter(GetType(CadDatiScalaConverter))> Public Class CadDatiScala
    Implements ICloneable, ISerializable

    ''' <summary>
    ''' Owning style, notified by the array setters; not serialized and not compared.
    ''' </summary>
    Private m_srif As CadStile
    ''' <summary>
    ''' Band colors; ColoreLivello expects exactly one more color than levels.
    ''' </summary>
    Private m_col() As Color
    ''' <summary>
    ''' Ascending thresholds separating the color bands, as built by Predisponi.
    ''' </summary>
    Private m_liv() As Single

    ''' <summary>
    ''' Stores the array references as given, so later changes to the caller's arrays show up here.
    ''' </summary>
    Friend Sub New(ByVal srif As CadStile, ByVal col() As Color, ByVal liv() As Single)
        m_srif = srif
        m_col = col
        m_liv = liv
    End Sub

    Friend Sub New(ByVal col() As Color, ByVal liv() As Single)
        Me.New(Nothing, col, liv)
    End Sub

    ''' <summary>
    ''' Scala vuota (nessun colore e nessun livello) dello stile srif.
    ''' </summary>
    Friend Sub New(ByVal srif As CadStile)
        ' Empty arrays make ColoreLivello return black until the scale is filled.
        Me.New(srif, New Color() {}, New Single() {})
    End Sub

    Private Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' The owner is not in the stream and must be assigned after loading.
        m_srif = Nothing
        m_col = CType(info.GetValue("Colori", GetType(Color())), Color())
        m_liv = CType(info.GetValue("Livelli", GetType(Single())), Single())
    End Sub

    Private Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializable.GetObjectData
        ' Same key names as read by the deserialization constructor; arrays are serialized whole.
        info.AddValue("Colori", m_col, GetType(Color()))
        info.AddValue("Livelli", m_liv, GetType(Single()))
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Friend Property Stile() As CadStile
        Get
            Return m_srif
        End Get
        Set(ByVal value As CadStile)
            m_srif = value
        End Set
    End Property

    <Category("MideVan"), Description("Colori.")> _
    Public Property Colori() As Color()
        Get
            ' Returns the stored array itself, so editing its elements bypasses the change
            ' notification.
            Return m_col
        End Get
        Set(ByVal value As Color())
            m_col = value
            ' Always notifies, even if the new array is equal to the old one.
            m_srif.SegnalaStileCambiato()
        End Set
    End Property

    Friend Sub ResetColori()
        ' The Reset default is two black colors, unlike the empty arrays of the owner-only
        ' constructor.
        m_col = New Color() {Color.Black, Color.Black}
    End Sub

    Friend Function ShouldSerializeColori() As Boolean
        ' Uses Color.Equals, which also compares the name state, so an unnamed ARGB black does not
        ' count as the default.
        If m_col.Length = 2 AndAlso m_col(0).Equals(Color.Black) AndAlso m_col(1).Equals(Color.Black) Then
            Return False
        End If
        Return True
    End Function

    <Category("MideVan"), Description("Livelli.")> _
    Public Property Livelli() As Single()
        Get
            Return m_liv
        End Get
        Set(ByVal value As Single())
            m_liv = value
            m_srif.SegnalaStileCambiato()
        End Set
    End Property

    Friend Sub ResetLivelli()
        ' Default is a single zero threshold, which with two colors keeps the
        ' one-more-color-than-levels rule.
        m_liv = New Single() {0.0!}
    End Sub

    Friend Function ShouldSerializeLivelli() As Boolean
        ' Designer code omits Livelli only when it is exactly the single zero threshold.
        If m_liv.Length = 1 AndAlso m_liv(0) = 0.0! Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Fills the scale with nli+2 colors and nli+1 thresholds from v0 to v1, e.g. nli = 4, v0 = 0,
    ''' v1 = 10 gives thresholds 0, 2.5, 5, 7.5, 10 and six colors. It does not notify the style.
    ''' </summary>
    Public Sub Predisponi(ByVal c0 As Color, ByVal c1 As Color, ByVal v0 As Double, ByVal v1 As Double, ByVal nli As Integer)
        Dim i As Integer
        ' With no inner levels the scale is two colors split at the midpoint, e.g. v0 = 0, v1 = 10
        ' gives one threshold at 5.
        If nli <= 0 Then
            m_col = New Color() {c0, c1}
            m_liv = New Single() {CSng(0.5 * (v0 + v1))}
            Exit Sub
        End If
        ' Upper bound nli+1 gives nli+2 colors, end colors c0 and c1 at the two extremes.
        ReDim m_col(nli + 1)
        m_col(0) = c0
        Dim a As Single
        m_col(nli + 1) = c1
        For i = 1 To nli
            ' Fraction grows evenly from 1/(nli+1) to nli/(nli+1), e.g. nli = 4 asks
            ' Col.ColoreMedio for 0.2, 0.4, 0.6 and 0.8.
            a = i * (1.0! / (nli + 1))
            m_col(i) = Col.ColoreMedio(c0, c1, a)
        Next
        ' Upper bound nli gives nli+1 thresholds, one fewer than colors as ColoreLivello requires.
        ReDim m_liv(nli)
        m_liv(0) = CSng(v0)
        ' Inner thresholds are evenly spaced; the ends are set exactly from v0 and v1 to avoid
        ' rounding drift.
        For i = 1 To nli - 1
            m_liv(i) = CSng(v0 + i * (v1 - v0) / nli)
        Next
        m_liv(nli) = CSng(v1)
    End Sub

    ''' <summary>
    ''' Returns the color of the band containing liv by scanning thresholds in order.
    ''' </summary>
    Public Function ColoreLivello(ByVal liv As Single) As Color
        If m_liv Is Nothing OrElse m_col Is Nothing Then Return Color.Black
        ' Any inconsistent or empty scale yields black instead of indexing out of range.
        If m_liv.Length <= 0 OrElse m_col.Length <= 0 OrElse m_liv.Length <> m_col.Length - 1 Then Return Color.Black
        For i As Integer = 0 To m_liv.Length - 1
            ' Strict comparison sends a value equal to a threshold to the next band: with
            ' thresholds 0, 2.5, 5, 7.5, 10, liv = 5 returns color 3, liv = 6 also color 3, liv =
            ' -1 color 0.
            If liv < m_liv(i) Then Return m_col(i)
        Next
        ' Values at or above the last threshold, e.g. 10 or more in the example, get the last
        ' color.
        Return m_col(m_col.Length - 1)
    End Function

    ''' <summary>
    ''' Clone
    ''' </summary>
    Private Function CloneICloneable() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function
    Friend Function Clone() As CadDatiScala
        ' Shallow copy: the clone shares both arrays and the owner with the original, so element
        ' edits on one show on the other; only replacing an array through a setter separates them.
        Return CType(MemberwiseClone(), CadDatiScala)
    End Function

    ''' <summary>
    ''' Confronto
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        If obj Is Nothing Then Return False
        If Not (TypeOf obj Is CadDatiScala) Then Return False
        Dim o As CadDatiScala = CType(obj, CadDatiScala)

        ' Lengths are checked before the element loops, so a shorter array on either side returns
        ' False instead of failing.
        If Not (m_col.Length = o.m_col.Length) Then Return False
        Dim i As Integer
        For i = 0 To o.m_col.Length - 1
            ' Uses Color.Equals, which is stricter than the ARGB test of CadDatiTinta and also
            ' compares named state.
            If Not (m_col(i).Equals(o.m_col(i))) Then Return False
        Next

        If Not (m_liv.Length = o.m_liv.Length) Then Return False
        Dim j As Integer
        For j = 0 To o.m_liv.Length - 1
            If Not (m_liv(j) = o.m_liv(j)) Then Return False
        Next
        Return True
    End Function

End Class

''' <summary>
''' Converter
''' </summary>
Public Class CadDatiScalaConverter
    Inherits ExpandableObjectConverter

    ''' <summary>
    ''' The grid rebuilds the scale through CreateInstance when an expanded property changes.
    ''' </summary>
    Public Overrides Function GetCreateInstanceSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function CreateInstance(ByVal context As System.ComponentModel.ITypeDescriptorContext, _
                                             ByVal propertyValues As System.Collections.IDictionary) As Object
        ' Builds a scale with no owning style from the two edited arrays, passed by reference.
        Return New CadDatiScala( _
                    CType(propertyValues("Colori"), Color()), _
                    CType(propertyValues("Livelli"), Single()))
    End Function

    Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, _
                                             ByVal sourceType As System.Type) As Boolean
        ' Text is not offered as an editable source in the grid.
        If sourceType Is GetType(String) Then
            Return False
        End If
        Return MyBase.CanConvertFrom(context, sourceType)

    End Function

    Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
        If destinationType Is GetType(System.ComponentModel.Design.Serialization.InstanceDescriptor) Then
            Return True
        End If
        Return MyBase.CanConvertTo(context, destinationType)
    End Function

    Public Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, _
                                          ByVal info As System.Globalization.CultureInfo, ByVal value As Object) As Object
        If TypeOf value Is String Then
            Try
                ' The text content is ignored; any string produces an empty scale with no owner.
                Return New CadDatiScala(Nothing)
            Catch
            End Try
            Throw New ArgumentException("The arguments were not valid.")
        End If
        Return MyBase.ConvertFrom(context, info, value)
    End Function

    Public Overloads Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, _
                                                  ByVal culture As System.Globalization.CultureInfo, _
                                                  ByVal value As Object, _
                                                  ByVal destinationType As Type) As Object
        If TypeOf value Is CadDatiScala Then
            If destinationType Is GetType(System.String) Then
                ' The collapsed grid summary is always empty text.
                Return String.Empty
            End If
            If destinationType Is GetType(System.ComponentModel.Design.Serialization.InstanceDescriptor) Then
                Dim ctor As ConstructorInfo

                Dim lt As CadDatiScala = CType(value, CadDatiScala)

                ' Two entries, matching the Friend constructor that takes the color and level
                ' arrays.
                Dim arguments(1) As Object
                Dim types(1) As Type
                types(0) = GetType(Color())
                arguments(0) = lt.Colori
                types(1) = GetType(Single())
                arguments(1) = lt.Livelli
                ' NonPublic finds the Friend constructor; the types must match its signature
                ' exactly or ctor is Nothing.
                ctor = GetType(CadDatiScala).GetConstructor(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, types, Nothing)
                Return New System.ComponentModel.Design.Serialization.InstanceDescriptor(ctor, arguments)
            End If
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function

End Class
