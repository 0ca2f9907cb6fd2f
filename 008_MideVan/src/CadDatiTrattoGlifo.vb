' Holds a CadStile's line settings (thickness plus a dash pattern) and text settings (font name,
' height, bold, italic, underline), and lets the property grid, the designer and binary
' serialization handle them. Each data class keeps a reference to its owning CadStile and calls
' SegnalaStileCambiato on it whenever a setter actually changes a value, so Stile must be assigned
' before such setters run. Binary serialization writes only the values, so a loaded object has no
' owner until Stile is set again. Each companion converter expands the object in the grid, gives a
' short string form and turns the object into a constructor call for designer code through an
' InstanceDescriptor.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.ComponentModel.Design.Serialization
Imports System.Drawing
Imports MideVan.Risorse
Imports System.Runtime.Serialization

#Region "Codice relativo alla classe CadDatiTratto"
''' <summary>
''' Serializable together with ISerializable makes the runtime use the private info constructor and
''' GetObjectData instead of copying fields, so the key names used there are the stored format.
''' </summary>
<Serializable(), TypeConverter(GetType(CadDatiTrattoConverter))> _
Public Class CadDatiTratto
    Implements System.ICloneable, System.Runtime.Serialization.ISerializable
#Region "Attributi privati"
    ''' <summary>
    ''' Owning style, told of every real change; it is not serialized, and a clone shares it by
    ''' reference.
    ''' </summary>
    Private m_srif As CadStile
    Private m_sp As Single
    ''' <summary>
    ''' Dash lengths as entered, alternating drawn and empty segments; declared with one zero
    ''' element, so a new object starts with a single entry, which Continuo treats as solid.
    ''' </summary>
    Private m_pv(0) As Single 'passo variabile
    ''' <summary>
    ''' Copy of m_pv multiplied by m_pvsf; every setter keeps it the same length as m_pv, index for
    ''' index.
    ''' </summary>
    Private m_pvsa(0) As Single 'passo variabile scalato
    ''' <summary>
    ''' Scale factor last applied to m_pvsa; it starts at 1, so both arrays hold equal values until
    ''' TratteggioScala asks for another factor.
    ''' </summary>
    Private m_pvsf As Single
#End Region
#Region "Costruttori"
    ''' <summary>
    ''' Leaves the dash arrays at their declared single zero entry.
    ''' </summary>
    Friend Sub New(ByVal srif As CadStile, _
                   ByVal sp As Single)
        m_srif = srif
        m_sp = sp
        m_pvsf = 1
    End Sub

    ''' <summary>
    ''' Copies dtr into both arrays, so later edits to the caller's array do not reach this object;
    ''' with factor 1 the scaled copy equals the source, and an empty dtr gives empty arrays.
    ''' </summary>
    Friend Sub New(ByVal srif As CadStile, _
                   ByVal sp As Single, _
                   ByVal dtr() As Single)
        m_srif = srif
        m_sp = sp
        ReDim m_pv(dtr.Length - 1)
        Array.Copy(dtr, m_pv, dtr.Length)
        ReDim m_pvsa(dtr.Length - 1)
        Array.Copy(dtr, m_pvsa, dtr.Length)
        m_pvsf = 1
    End Sub

    ''' <summary>
    ''' Ownerless form, so Stile must be assigned before any notifying setter is used.
    ''' </summary>
    Friend Sub New(ByVal sp As Single)
        Me.New(Nothing, sp)
    End Sub

    ''' <summary>
    ''' CadDatiTrattoConverter looks up this (Single, Single()) signature to emit designer code, so
    ''' changing the parameters makes that lookup find no constructor.
    ''' </summary>
    Friend Sub New(ByVal sp As Single, _
                   ByVal dtr() As Single)
        Me.New(Nothing, sp, dtr)
    End Sub
#End Region
#Region "Supporto alla Serializzazione"
    ''' <summary>
    ''' Reads the keys "Spessore", "NumTratti" and "Tratto0", "Tratto1", ... written by
    ''' GetObjectData; e.g. NumTratti 2 with Tratto0 = 3 and Tratto1 = 1.5 gives m_pv = m_pvsa = {3,
    ''' 1.5} with factor 1 and no owner.
    ''' </summary>
    Private Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        m_srif = Nothing
        m_sp = info.GetSingle("Spessore")
        Dim nt As Integer = info.GetInt32("NumTratti")
        ReDim m_pv(nt - 1)
        ReDim m_pvsa(nt - 1)
        For i As Integer = 0 To m_pv.Length - 1
            m_pv(i) = info.GetSingle("Tratto" & i.ToString)
            m_pvsa(i) = m_pv(i)
        Next
        m_pvsf = 1
    End Sub

    ''' <summary>
    ''' Stores only thickness and the unscaled dash lengths; owner and scale factor are not written
    ''' and must be set again after loading.
    ''' </summary>
    Private Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext) Implements System.Runtime.Serialization.ISerializable.GetObjectData
        info.AddValue("Spessore", m_sp)
        info.AddValue("NumTratti", m_pv.Length)
        For i As Integer = 0 To m_pv.Length - 1
            info.AddValue("Tratto" & i.ToString, m_pv(i))
        Next
    End Sub
#End Region
#Region "Proprieta' pubbliche"
    ''' <summary>
    ''' Hidden from the grid and from designer serialization, so the owner reference is never shown
    ''' or written into generated code.
    ''' </summary>
    <Browsable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Friend Property Stile() As CadStile
        Get
            Return m_srif
        End Get
        Set(ByVal value As CadStile)
            m_srif = value
        End Set
    End Property

    <Browsable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Continuo() As Boolean
        Get
            ' Zero or one dash entry gives no alternation between drawn and empty segments, so the
            ' line counts as solid; two or more entries make it dashed.
            If m_pv.Length <= 1 Then
                Return True
            End If
            If m_pv.Length <= 1 Then
                Return True
            End If
            Return False
        End Get
    End Property

    <DefaultValue(0.2F), _
    Description("Spessore del tratto in dimensioni stile [mm, di solito]."), _
    Category("MideVan")> _
    Public Property Spessore() As Single
        Get
            Return m_sp
        End Get
        Set(ByVal value As Single)
            ' Notifies only on a real change, so assigning the same thickness causes no style
            ' refresh.
            If (m_sp <> value) Then
                m_sp = value
                m_srif.SegnalaStileCambiato()
            End If

        End Set
    End Property

    <Description("Lunghezza dei tratti (alternanza tratto pieno - tratto vuoto) in dimensioni stile [mm, di solito]."), _
    Category("MideVan")> _
    Public Property Tratteggio() As Single()
        Get
            Return m_pv
        End Get
        Set(ByVal value As Single())
            ' Reference comparison: assigning the same array object again does nothing. A new
            ' array is kept as given, not copied, and the scaled copy is rebuilt with the current
            ' factor, e.g. factor 2 and {4, 2} give m_pvsa = {8, 4}.
            If (m_pv IsNot value) Then
                m_pv = value
                ReDim m_pvsa(m_pv.Length - 1)
                For i As Integer = 0 To m_pvsa.Length - 1
                    m_pvsa(i) = m_pv(i) * m_pvsf
                Next
                m_srif.SegnalaStileCambiato()
            End If

        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), _
    Browsable(False)> _
    Default Public ReadOnly Property TratteggioScala(ByVal s As Single) As Single()
        Get
            ' The factor is cached: values are recomputed only when s differs from the last call,
            ' e.g. m_pv {4, 2} with s 0.5 gives {2, 1}, and another call with 0.5 returns the same
            ' array unchanged. The result is the internal buffer reused on every call, so an array
            ' read earlier changes when another scale is requested.
            If (m_pvsf <> s) Then
                m_pvsf = s
                For i As Integer = 0 To m_pvsa.Length - 1
                    m_pvsa(i) = m_pv(i) * m_pvsf
                Next
            End If
            Return m_pvsa
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), _
    Browsable(False)> _
    Public Property TratteggioNum() As Integer
        Get
            Return m_pv.Length
        End Get
        Set(ByVal value As Integer)
            ' ReDim without Preserve clears every entry to zero, so changing the count discards
            ' the current lengths; a value of 0 gives empty arrays.
            ReDim m_pv(value - 1)
            ReDim m_pvsa(m_pv.Length - 1)
            For i As Integer = 0 To m_pv.Length - 1
                m_pvsa(i) = m_pv(i) * m_pvsf
            Next
            m_srif.SegnalaStileCambiato()
        End Set
    End Property

    Public Property TratteggioInd(ByVal i As Integer) As Single
        Get
            Return m_pv(i)
        End Get
        Set(ByVal Value As Single)
            ' Updates one entry in both arrays, applying the current factor to the scaled copy; i
            ' must lie between 0 and TratteggioNum - 1.
            If (m_pv(i) <> Value) Then
                m_pv(i) = Value
                m_pvsa(i) = Value * m_pvsf
                m_srif.SegnalaStileCambiato()
            End If
        End Set
    End Property
#End Region
#Region "Metodi pubblici"
    ''' <summary>
    ''' ICloneable entry point that hands off to the typed Clone.
    ''' </summary>
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Me.Clone
    End Function

    Friend Shadows Function Clone() As CadDatiTratto
        ' MemberwiseClone copies the owner reference and the scale factor; the arrays are then
        ' cloned so edits to the copy's pattern do not reach this instance.
        Dim cdt As CadDatiTratto = CType(MyBase.MemberwiseClone, CadDatiTratto)

        ' Ritorna una copia del passo (la chiamo, cosi, tono-tratto!).
        cdt.m_pv = CType(Me.m_pv.Clone, Single())
        cdt.m_pvsa = CType(Me.m_pvsa.Clone, Single())
        Return cdt
    End Function

    ''' <summary>
    ''' Compares thickness and each unscaled dash length exactly; owner and current scale are
    ''' ignored, so a fresh clone equals its source.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If (obj Is Nothing) Then Return False
        If Not (TypeOf (obj) Is CadDatiTratto) Then Return False
        Dim cadd2 As CadDatiTratto = CType(obj, CadDatiTratto)
        If (m_sp <> cadd2.m_sp) Then
            ' Spessore diverso.
            Return False
        End If
        If (m_pv.Length <> cadd2.m_pv.Length) Then
            ' Numero diverso di tratti.
            Return False
        End If
        For i As Integer = 0 To m_pv.Length - 1
            If (m_pv(i) <> cadd2.m_pv(i)) Then
                ' Tratto i-esimo diverso.
                Return False
            End If
        Next
        Return True
    End Function
#End Region
End Class

''' <summary>
''' Lets the property grid expand the dash settings, shows the thickness as the string form and
''' produces designer code through an InstanceDescriptor.
''' </summary>
Public Class CadDatiTrattoConverter
    Inherits ExpandableObjectConverter
    Public Overrides Function GetCreateInstanceSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function CreateInstance(ByVal context As ITypeDescriptorContext, ByVal propertyValues As System.Collections.IDictionary) As Object
        ' Uses only the Spessore value from the grid, so the new instance has no owner and the
        ' default single zero dash entry.
        Return New CadDatiTratto(CType(propertyValues("Spessore"), Single))
    End Function

    Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        If sourceType Is GetType(String) Then
            Return False
        Else
            Return MyBase.CanConvertFrom(context, sourceType)
        End If
    End Function

    Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
        ' InstanceDescriptor support is what lets designer serialization write the object as a
        ' constructor call.
        Return (destinationType Is GetType(InstanceDescriptor)) OrElse MyBase.CanConvertTo(context, destinationType)
    End Function

    Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal info As Globalization.CultureInfo, ByVal value As Object) As Object

        ' Parses the trimmed text as the thickness with the culture's number format, e.g. "0,35"
        ' under a comma-decimal culture gives 0.35; any failure is rethrown as ArgumentException,
        ' and the result has no owner and the default dash entry.
        If TypeOf value Is String Then
            Try
                Dim s As String = CType(value, String)
                Dim cdt As New CadDatiTratto(Single.Parse(s.Trim, info.NumberFormat))
                Return cdt
            Catch
                Throw New ArgumentException("The arguments were not valid.")
            End Try
        Else
            Return MyBase.ConvertFrom(context, info, value)
        End If
    End Function

    Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        If (TypeOf value Is CadDatiTratto) Then
            ' The string form holds only the thickness, so the dash pattern cannot be read back
            ' from it.
            If destinationType Is GetType(String) Then
                Dim cdt As CadDatiTratto = CType(value, CadDatiTratto)
                Return cdt.Spessore.ToString(culture.NumberFormat)
            ElseIf (destinationType Is GetType(InstanceDescriptor)) Then
                Dim cdt As CadDatiTratto = CType(value, CadDatiTratto)
                ' Builds a call to the Friend (Single, Single()) constructor with thickness and
                ' the current Tratteggio array; NonPublic is in the binding flags because that
                ' constructor is Friend.
                Dim mi As Reflection.ConstructorInfo
                Dim ob(1) As Object
                Dim ty(1) As Type
                ty(0) = GetType(Single)
                ob(0) = cdt.Spessore
                ty(1) = GetType(Single())
                ob(1) = cdt.Tratteggio
                mi = GetType(CadDatiTratto).GetConstructor(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic, Nothing, ty, Nothing)
                Return New InstanceDescriptor(mi, ob)
            End If
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function

End Class
#End Region
#Region "Codice relativo alla classe CadDatiGlifo"
''' <summary>
''' As with CadDatiTratto, the stored format is the keys Altezza, NomeFont, Grassetto, Corsivo and
''' Sottolineato written in GetObjectData.
''' </summary>
<Serializable(), _
    TypeConverter(GetType(CadDatiGlifoConverter))> _
Public Class CadDatiGlifo
    Implements System.ICloneable, System.Runtime.Serialization.ISerializable
#Region "Attributi privati"
    ''' <summary>
    ''' Owning style, notified by each setter on a real change; not serialized and shared by clones.
    ''' </summary>
    Private m_srif As CadStile
    ''' <summary>
    ''' Line-spacing height in style units.
    ''' </summary>
    Private m_alt As Single
    Private m_nf As String
    ''' <summary>
    ''' m_g, m_c and m_s hold the bold, italic and underline flags exposed by Grassetto, Corsivo and
    ''' Sottolineato.
    ''' </summary>
    Private m_g As Boolean
    Private m_c As Boolean
    Private m_s As Boolean
#End Region
#Region "Costruttori"
    Friend Sub New(ByVal srif As CadStile, _
                   ByVal nf As String, _
                   ByVal alt As Single)
        ' The three-argument forms leave bold, italic and underline False.
        Me.New(srif, nf, alt, False, False, False)
    End Sub

    Friend Sub New(ByVal srif As CadStile, _
                   ByVal nf As String, _
                   ByVal alt As Single, _
                   ByVal gr As Boolean, _
                   ByVal co As Boolean, _
                   ByVal so As Boolean)
        m_srif = srif
        m_alt = alt
        m_nf = nf
        m_g = gr
        m_c = co
        m_s = so
    End Sub

    Friend Sub New(ByVal nf As String, _
                   ByVal alt As Single)
        Me.New(Nothing, nf, alt)
    End Sub

    ''' <summary>
    ''' CadDatiGlifoConverter looks up this (String, Single, Boolean, Boolean, Boolean) signature
    ''' for designer code.
    ''' </summary>
    Friend Sub New(ByVal nf As String, _
                   ByVal alt As Single, _
                   ByVal gr As Boolean, _
                   ByVal co As Boolean, _
                   ByVal so As Boolean)
        Me.New(Nothing, nf, alt, gr, co, so)
    End Sub
#End Region
#Region "Supporto alla Serializzazione"
    ''' <summary>
    ''' Restores the five values; the owner stays Nothing until Stile is assigned.
    ''' </summary>
    Private Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        m_srif = Nothing
        m_alt = info.GetSingle("Altezza")
        m_nf = info.GetString("NomeFont")
        m_g = info.GetBoolean("Grassetto")
        m_c = info.GetBoolean("Corsivo")
        m_s = info.GetBoolean("Sottolineato")
    End Sub

    Private Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext) Implements System.Runtime.Serialization.ISerializable.GetObjectData
        info.AddValue("Altezza", m_alt)
        info.AddValue("NomeFont", m_nf)
        info.AddValue("Grassetto", m_g)
        info.AddValue("Corsivo", m_c)
        info.AddValue("Sottolineato", m_s)
    End Sub
#End Region
#Region "Proprieta' pubbliche"
    <Browsable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Friend Property Stile() As CadStile
        Get
            Return m_srif
        End Get
        Set(ByVal value As CadStile)
            m_srif = value
        End Set
    End Property

    <DefaultValue("Arial"), _
    Description("Nome del font utilizzato."), _
    Category("MideVan"), _
    Editor(GetType(CadCtrPropNomeFont), GetType(System.Drawing.Design.UITypeEditor))> _
    Public Property NomeFont() As String
        Get
            Return m_nf
        End Get
        Set(ByVal value As String)
            ' The VB = operator on strings treats Nothing and "" as equal, so switching between
            ' them is ignored and sends no notification.
            If m_nf = value Then Exit Property
            m_nf = value
            m_srif.SegnalaStileCambiato()
        End Set
    End Property

    <DefaultValue(8.0F), _
    Description("Altezza dell'interlinea in dimensioni stile [mm, di solito]."), _
    Category("MideVan")> _
    Public Property Altezza() As Single
        Get
            Return m_alt
        End Get
        Set(ByVal value As Single)
            ' Notifies only on a real change.
            If (m_alt <> value) Then
                m_alt = value
                m_srif.SegnalaStileCambiato()
            End If

        End Set
    End Property

    <Description("Attiva carattere grassetto."), _
    Category("MideVan"), _
    DefaultValue(False)> _
    Public Property Grassetto() As Boolean
        Get
            Return m_g
        End Get
        Set(ByVal value As Boolean)
            If (value <> m_g) Then
                m_g = value
                m_srif.SegnalaStileCambiato()
            End If
        End Set
    End Property

    <Description("Attiva carattere corsivo."), _
    Category("MideVan"), _
    DefaultValue(False)> _
    Public Property Corsivo() As Boolean
        Get
            Return m_c
        End Get
        Set(ByVal value As Boolean)
            If (value <> m_c) Then
                m_c = value
                m_srif.SegnalaStileCambiato()
            End If
        End Set
    End Property

    <Description("Attiva carattere sottolineato."), _
    Category("MideVan"), _
    DefaultValue(False)> _
    Public Property Sottolineato() As Boolean
        Get
            Return m_s
        End Get
        Set(ByVal value As Boolean)
            If (value <> m_s) Then
                m_s = value
                m_srif.SegnalaStileCambiato()
            End If
        End Set
    End Property
#End Region
#Region "Metodi pubblici"
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Me.Clone
    End Function

    Friend Shadows Function Clone() As CadDatiGlifo
        ' A member-wise copy is enough because every field is a value or an immutable string; the
        ' owner reference is shared with the copy.
        Return CType(MyBase.MemberwiseClone, CadDatiGlifo)
    End Function

    ''' <summary>
    ''' All five settings must match exactly; the owner is not compared.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If (obj Is Nothing) Then Return False
        If Not (TypeOf (obj) Is CadDatiGlifo) Then Return False
        Dim cadd2 As CadDatiGlifo = CType(obj, CadDatiGlifo)
        If (m_alt <> cadd2.m_alt) Then Return False
        If (m_c <> cadd2.m_c) Then Return False
        If (m_g <> cadd2.m_g) Then Return False
        If (m_nf <> cadd2.m_nf) Then Return False
        If (m_s <> cadd2.m_s) Then Return False
        Return True
    End Function
#End Region
End Class

''' <summary>
''' Lets the grid expand the text settings, gives a "font; height" string form and produces designer
''' code through an InstanceDescriptor.
''' </summary>
Public Class CadDatiGlifoConverter
    Inherits ExpandableObjectConverter
    Public Overrides Function GetCreateInstanceSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function CreateInstance(ByVal context As ITypeDescriptorContext, ByVal propertyValues As System.Collections.IDictionary) As Object
        ' Passes every edited value into the new instance; the owner stays Nothing.
        Return New CadDatiGlifo(CType(propertyValues("NomeFont"), String), _
                                CType(propertyValues("Altezza"), Single), _
                                CType(propertyValues("Grassetto"), Boolean), _
                                CType(propertyValues("Corsivo"), Boolean), _
                                CType(propertyValues("Sottolineato"), Boolean))
    End Function

    Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        If sourceType Is GetType(String) Then
            Return False
        Else
            Return MyBase.CanConvertFrom(context, sourceType)
        End If
    End Function

    Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
        Return (destinationType Is GetType(InstanceDescriptor)) OrElse MyBase.CanConvertTo(context, destinationType)
    End Function

    Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal info As Globalization.CultureInfo, ByVal value As Object) As Object
        If TypeOf value Is String Then
            Try
                Dim s As String = CType(value, String)
                ' Expects "font; height": "Arial; 8" splits into "Arial" and " 8", which trim and
                ' parse to 8, and a comma decimal such as "8,5" does not clash with the ';'
                ' separator. Bold, italic and underline become False, any parts after the second
                ' are ignored, and text without ';' makes br(1) out of range, which is reported as
                ' ArgumentException.
                Dim br() As String = s.Split(CType(";", Char))
                Dim cdg As New CadDatiGlifo(br(0).Trim, Single.Parse(br(1).Trim, info.NumberFormat))
                Return cdg
            Catch
                Throw New ArgumentException("The arguments were not valid.")
            End Try
        Else
            Return MyBase.ConvertFrom(context, info, value)
        End If
    End Function


    Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        If (TypeOf value Is CadDatiGlifo) Then
            If destinationType Is GetType(String) Then
                Dim cdg As CadDatiGlifo = CType(value, CadDatiGlifo)
                ' Writes the same "font; height" form that ConvertFrom reads, so name and height
                ' round-trip but the three style flags do not.
                Return String.Format("{0}; {1}", cdg.NomeFont, cdg.Altezza.ToString(culture.NumberFormat))
            ElseIf (destinationType Is GetType(InstanceDescriptor)) Then
                ' Emits a call to the five-argument Friend constructor; ty and ob must list the
                ' values in that constructor's parameter order.
                Dim cdg As CadDatiGlifo = CType(value, CadDatiGlifo)
                Dim mi As System.Reflection.ConstructorInfo
                Dim ob(4) As Object
                Dim ty(4) As Type
                ty(0) = GetType(String)
                ob(0) = cdg.NomeFont
                ty(1) = GetType(Single)
                ob(1) = cdg.Altezza
                ty(2) = GetType(Boolean)
                ob(2) = cdg.Grassetto
                ty(3) = GetType(Boolean)
                ob(3) = cdg.Corsivo
                ty(4) = GetType(Boolean)
                ob(4) = cdg.Sottolineato
                mi = GetType(CadDatiGlifo).GetConstructor(System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.NonPublic, Nothing, ty, Nothing)
                Return New InstanceDescriptor(mi, ob)
            End If
        End If
        Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function

End Class
#End Region
