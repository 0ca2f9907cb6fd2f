' Defines the data and designer side of the grid control. It has the column collection that
' subscribes to each column's change events, type converters that turn OpzDecimale, TabRiga and
' TabColonna into display text and designer constructor calls, a cell-value hierarchy, and the
' event-argument types. Each cell object keeps a typed value plus a link to its owning column,
' whose settings drive how the value is converted to and from text. Painting runs through Disegna,
' which by default fills the background and then draws Testo. The background and text colours come
' from one priority order: inactive, error, selected, read-only, normal.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Collections.ObjectModel
Imports System.Security

Partial Public Class CtrGriStringhe
  Inherits System.Windows.Forms.UserControl

  Partial Public Class TabColonne
    Inherits Collections.ObjectModel.Collection(Of TabColonna)

    ''' <summary>
    ''' Three handler signatures: property changes carry an InfluenzaLayout flag, data-type changes
    ''' carry a row/column index pair, and changes to the collection's membership carry no data.
    ''' </summary>
    Public Delegate Sub ISColPropChangedEventHandler(ByVal sender As Object, ByVal e As ISGriRigColPropChangedEventArgs)
    Public Delegate Sub ISColTypeChangedEventHandler(ByVal sender As Object, ByVal e As ISGriIndexEventArgs)
    Public Delegate Sub ISColsChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)


    ' OsservabilitÓ nuovi eventi
    ' ****************************************


    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As TabColonna)
      ' Subscription happens before the base insert, so every column that enters through Add or
      ' Insert forwards its property and data-type changes to this collection. ISColsChanged is
      ' raised only after the item is stored, so handlers already see the new count.
      AddHandler item.ISPropertyChanged, AddressOf PropChangedHandler                     ' dichiara interesse per gestire evento
      AddHandler item.ISDataTypeChanged, AddressOf TypeChangedHandler                     ' dichiara interesse per gestire evento
      MyBase.InsertItem(index, item)
      RaiseEvent ISColsChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Handlers are detached through Me.Item(index) before the base removal. After removal that
    ''' index would point to the next column, and the removed column would keep sending events here.
    ''' </summary>
    Protected Overrides Sub RemoveItem(ByVal index As Integer)
      RemoveHandler Me.Item(index).ISPropertyChanged, AddressOf PropChangedHandler        ' revoca interesse per gestire evento
      RemoveHandler Me.Item(index).ISDataTypeChanged, AddressOf TypeChangedHandler        ' revoca interesse per gestire evento
      MyBase.RemoveItem(index)
      RaiseEvent ISColsChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Every column is unhooked first, then the list is emptied, and ISColsChanged is raised once
    ''' for the whole clear rather than once per column.
    ''' </summary>
    Protected Overrides Sub ClearItems()
      For Each oCol As TabColonna In Me.Items
        RemoveHandler oCol.ISPropertyChanged, AddressOf PropChangedHandler                ' revoca interesse per gestire evento
        RemoveHandler oCol.ISDataTypeChanged, AddressOf TypeChangedHandler
      Next oCol
      MyBase.ClearItems()
      RaiseEvent ISColsChanged(Me, EventArgs.Empty)
    End Sub

  End Class

  ''' <summary>
  ''' Shows OpzDecimale as an expandable property with the text form "decimals; minimum; maximum;
  ''' increment", and lets the designer rebuild it from its sub-properties or emit a constructor
  ''' call for it.
  ''' </summary>
  Public Class OpzDecimaleConverter
    Inherits ComponentModel.ExpandableObjectConverter

    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' Returning True makes the property grid build a new OpzDecimale through CreateInstance
    ''' whenever a sub-property is edited, instead of assigning to the existing object.
    ''' </summary>
    Public Overrides Function GetCreateInstanceSupported(ByVal context As ComponentModel.ITypeDescriptorContext) _
          As Boolean

      Return True
    End Function

    Public Overrides Function CreateInstance(ByVal context As ComponentModel.ITypeDescriptorContext, _
                                             ByVal propertyValues As System.Collections.IDictionary) _
          As Object

      ' The dictionary keys must match the property names exactly, and the four values are passed
      ' in constructor order: decimals, minimum, maximum, increment.
      Return New OpzDecimale(CInt(propertyValues.Item("Decimali")), _
                             CDec(propertyValues.Item("Minimo")), _
                             CDec(propertyValues.Item("Massimo")), _
                             CDec(propertyValues.Item("Incremento")))
    End Function

    Public Overrides Function CanConvertFrom(ByVal context As ComponentModel.ITypeDescriptorContext, _
                                             ByVal sourceType As System.Type) As Boolean
      If sourceType Is GetType(String) Then Return True
      Return MyBase.CanConvertFrom(context, sourceType)
    End Function

    Public Overrides Function CanConvertTo(ByVal context As ComponentModel.ITypeDescriptorContext, _
                                           ByVal destinationType As System.Type) As Boolean
      If destinationType Is GetType(ComponentModel.Design.Serialization.InstanceDescriptor) Then Return True
      Return MyBase.CanConvertTo(context, destinationType)
    End Function

    Public Overrides Function ConvertFrom(ByVal context As ComponentModel.ITypeDescriptorContext, _
                                          ByVal info As System.Globalization.CultureInfo, _
                                          ByVal value As Object) As Object
      ' Example: "2; 0; 100; 1" splits into four parts, which are trimmed and converted to
      ' Decimali 2, Minimo 0, Massimo 100, Incremento 1. Parts beyond the fourth are ignored. CInt
      ' and CDec parse with the current culture, not with the info argument.
      If TypeOf value Is String Then
        Dim ris As Object
        Try
          Dim s As String = CStr(value)
          Dim vs() As String = s.Split(";"c)
          ris = New OpzDecimale(CInt(vs(0).Trim), CDec(vs(1).Trim), CDec(vs(2).Trim), CDec(vs(3).Trim))
        Catch e As Exception
          ' This also covers fewer than four parts (an index error) and any text that fails
          ' conversion. The caller only sees this generic ArgumentException.
          Throw New ArgumentException("The arguments were not valid.")
        End Try
        Return ris
      Else
        Return MyBase.ConvertFrom(context, info, value)
      End If
    End Function

    Public Overrides Function ConvertTo(ByVal context As ComponentModel.ITypeDescriptorContext, _
                                        ByVal culture As System.Globalization.CultureInfo, _
                                        ByVal value As Object, _
                                        ByVal destinationType As System.Type) As Object
      ' The "; " separators match what ConvertFrom splits on, and its Trim strips the spaces, so
      ' the text round-trips under the same culture.
      If TypeOf value Is OpzDecimale Then
        If destinationType Is GetType(String) Then
          Dim s As OpzDecimale = CType(value, OpzDecimale)
          Return String.Format("{0}; {1}; {2}; {3}", _
                               CInt(s.Decimali).ToString, _
                               CDec(s.Minimo).ToString, _
                               CDec(s.Massimo).ToString, _
                               CDec(s.Incremento).ToString)
        End If
        ' The InstanceDescriptor lets the designer serializer write a call to the OpzDecimale
        ' constructor with these four values.
        If destinationType Is GetType(ComponentModel.Design.Serialization.InstanceDescriptor) Then
          Dim d As OpzDecimale = CType(value, OpzDecimale)
          ' VB array bounds are inclusive, so ps(3) and types(3) each hold four entries. The types
          ' must match a constructor signature (Integer, Decimal, Decimal, Decimal), otherwise
          ' GetConstructor returns Nothing.
          Dim ps(3) As Object
          Dim types(3) As Type
          types(0) = GetType(Integer)
          ps(0) = d.Decimali
          types(1) = GetType(Decimal)
          ps(1) = d.Minimo
          types(2) = GetType(Decimal)
          ps(2) = d.Massimo
          types(3) = GetType(Decimal)
          ps(3) = d.Incremento
          Dim ci As Reflection.ConstructorInfo = GetType(OpzDecimale).GetConstructor(types)
          Return New ComponentModel.Design.Serialization.InstanceDescriptor(ci, ps)
        End If
      End If
      Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function

  End Class

  ''' <summary>
  ''' Supplies a display label for rows and the constructor call the designer writes for them. It
  ''' offers no conversion from text.
  ''' </summary>
  Public Class TabRigaConverter
    Inherits ComponentModel.TypeConverter

    Public Sub New()
      MyBase.New()
    End Sub

    Public Overrides Function CanConvertTo(ByVal context As ComponentModel.ITypeDescriptorContext, _
                                           ByVal destinationType As System.Type) As Boolean
      If destinationType Is GetType(String) Then Return True
      If destinationType Is GetType(ComponentModel.Design.Serialization.InstanceDescriptor) Then Return True

      Return MyBase.CanConvertTo(context, destinationType)
    End Function

    Public Overrides Function ConvertTo(ByVal context As ComponentModel.ITypeDescriptorContext, _
                                        ByVal culture As System.Globalization.CultureInfo, _
                                        ByVal value As Object, _
                                        ByVal destinationType As System.Type) As Object
      If TypeOf value Is TabRiga Then
        Dim r As TabRiga = CType(value, TabRiga)

        If destinationType Is GetType(String) Then
          ' Example: Titolo "Totale" gives "Riga Totale", and an empty title gives just "Riga".
          If r.Titolo.Length > 0 Then
            Return String.Format("Riga {0}", r.Titolo)
          Else
            Return "Riga"
          End If
        End If

        If destinationType Is GetType(ComponentModel.Design.Serialization.InstanceDescriptor) Then
          ' Nine values, indices 0 to 8. Their order and types must match a TabRiga constructor
          ' exactly, so serializing a new row property means extending both arrays and that
          ' constructor together.
          Dim ps(8) As Object
          Dim types(8) As Type

          types(0) = GetType(String)
          ps(0) = r.Titolo
          types(1) = GetType(String)
          ps(1) = r.Descrizione
          types(2) = GetType(Color)
          ps(2) = r.ColTesto
          types(3) = GetType(Color)
          ps(3) = r.ColSfondo
          types(4) = GetType(Integer)
          ps(4) = r.Altezza
          types(5) = GetType(Boolean)
          ps(5) = r.SolaLettura
          types(6) = GetType(Boolean)
          ps(6) = r.UsaColoriCelle
          types(7) = GetType(Color)
          ps(7) = r.ColTestoCelle
          types(8) = GetType(Color)
          ps(8) = r.ColSfondoCelle

          Dim ci As Reflection.ConstructorInfo = GetType(TabRiga).GetConstructor(types)
          Return New ComponentModel.Design.Serialization.InstanceDescriptor(ci, ps)
        End If
      End If
      Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function

  End Class

  ''' <summary>
  ''' The column counterpart of TabRigaConverter: a label in the form "Colonna &lt;title&gt;" and a
  ''' fifteen-argument constructor call for the designer.
  ''' </summary>
  Public Class TabColonnaConverter
    Inherits ComponentModel.TypeConverter

    Public Sub New()
      MyBase.New()
    End Sub

    Public Overrides Function CanConvertTo(ByVal context As ComponentModel.ITypeDescriptorContext, _
                                           ByVal destinationType As System.Type) As Boolean
      If destinationType Is GetType(String) Then Return True
      If destinationType Is GetType(ComponentModel.Design.Serialization.InstanceDescriptor) Then Return True
      Return MyBase.CanConvertTo(context, destinationType)
    End Function

    Public Overrides Function ConvertTo(ByVal context As ComponentModel.ITypeDescriptorContext, _
                                        ByVal culture As System.Globalization.CultureInfo, _
                                        ByVal value As Object, _
                                        ByVal destinationType As System.Type) As Object
      If TypeOf value Is TabColonna Then
        Dim c As TabColonna = CType(value, TabColonna)

        If destinationType Is GetType(String) Then
          If c.Titolo.Length > 0 Then
            Return String.Format("Colonna {0}", c.Titolo)
          Else
            Return "Colonna"
          End If
        End If

        If destinationType Is GetType(ComponentModel.Design.Serialization.InstanceDescriptor) Then
          ' Fifteen values, indices 0 to 14, in the order of a TabColonna constructor. Entries 11,
          ' 13 and 14 are objects of other types, and OpzDecimale relies on the converter above to
          ' be written out.
          Dim ps(14) As Object
          Dim types(14) As Type

          types(0) = GetType(String)
          ps(0) = c.Titolo
          types(1) = GetType(String)
          ps(1) = c.Descrizione
          types(2) = GetType(Color)
          ps(2) = c.ColTesto
          types(3) = GetType(Color)
          ps(3) = c.ColSfondo
          types(4) = GetType(Integer)
          ps(4) = c.Larghezza
          types(5) = GetType(Integer)
          ps(5) = c.LarghezzaPredefinita
          types(6) = GetType(Boolean)
          ps(6) = c.SolaLettura
          types(7) = GetType(Boolean)
          ps(7) = c.SingoloClickAttivo
          types(8) = GetType(Boolean)
          ps(8) = c.DoppioClickAttivo
          types(9) = GetType(TabTipoDato)
          ps(9) = c.TipoDato
          types(10) = GetType(String())
          ps(10) = c.TipoDatoElenco
          types(11) = GetType(UMisGrandezza)
          ps(11) = c.TipoDatoGrandezza
          types(12) = GetType(Integer)
          ps(12) = c.TipoDatoIndiceUnita
          types(13) = GetType(UMis.OpzTestoNumero)
          ps(13) = c.TipoDatoOpzioniNumero
          types(14) = GetType(OpzDecimale)
          ps(14) = c.TipoDatoOpzioniDecimale

          Dim ci As Reflection.ConstructorInfo = GetType(TabColonna).GetConstructor(types)
          Return New ComponentModel.Design.Serialization.InstanceDescriptor(ci, ps)
        End If
      End If
      Return MyBase.ConvertTo(context, culture, value, destinationType)
    End Function

  End Class

  ''' <summary>
  ''' Base for every cell value. It ties the value to its column, whose settings the subclasses read
  ''' when converting text, and holds the cell's error state. Subclasses must provide Testo and
  ''' TestoInfo and may replace the painting.
  ''' </summary>
  Friend MustInherit Class TabDatoCella

    Private m_pc As TabColonna
    ''' <summary>
    ''' Error text: Nothing means no error, and any other string, including an empty one, marks the
    ''' cell as in error.
    ''' </summary>
    Private m_se As String

    Friend Sub New(ByVal pc As TabColonna)
      m_pc = pc
      m_se = Nothing
    End Sub

    Friend ReadOnly Property Colonna() As TabColonna
      Get
        Return m_pc
      End Get
    End Property

    ''' <summary>
    ''' Error is derived only from m_se. Setting True keeps an existing message, or stores an empty
    ''' string if there is none. Setting False discards the message. Example: with TestoErrore "x",
    ''' Errore = True leaves "x" in place.
    ''' </summary>
    Friend Property Errore() As Boolean
      Get
        Return CBool(If(m_se Is Nothing, False, True))
      End Get
      Set(ByVal value As Boolean)
        If Not value Then
          m_se = Nothing
        ElseIf m_se Is Nothing Then
          m_se = String.Empty
        End If
      End Set
    End Property

    ''' <summary>
    ''' Assigning a non-Nothing text here also turns Errore on, and assigning Nothing turns it off.
    ''' </summary>
    Friend Property TestoErrore() As String
      Get
        Return m_se
      End Get
      Set(ByVal value As String)
        m_se = value
      End Set
    End Property

    ''' <summary>
    ''' The branch order sets priority. An inactive cell gets the window colour; otherwise an error
    ''' gives yellow, then selection gives the highlight colour, then read-only gives a tinted
    ''' colbg, and only then is plain colbg used.
    ''' </summary>
    Protected Sub DisegnaSfondo(ByVal g As Graphics, ByVal rc As Rectangle, _
                                ByVal colbg As Color, _
                                ByVal att As Boolean, ByVal sel As Boolean, ByVal ron As Boolean)
      If att Then
        If Errore Then
          g.FillRectangle(Brushes.Yellow, rc)
        ElseIf sel Then
          g.FillRectangle(SystemBrushes.Highlight, rc)
        ElseIf ron Then
          ' For read-only cells, colbg and a light gray with alpha 127 are passed to
          ' Col.ColoreAlphaBlend, and the returned colour fills the cell through a brush that is
          ' disposed right away.
          colbg = Col.ColoreAlphaBlend(Color.FromArgb(127, 211, 211, 211), colbg, -1)
          Dim br As Brush = New SolidBrush(colbg)
          g.FillRectangle(br, rc)
          br.Dispose()
        Else
          ' System colours use the shared SystemBrushes, which are not disposed here. Only a brush
          ' created in this method is disposed.
          If colbg.IsSystemColor Then
            g.FillRectangle(SystemBrushes.FromSystemColor(colbg), rc)
          Else
            Dim br As Brush = New SolidBrush(colbg)
            g.FillRectangle(br, rc)
            br.Dispose()
          End If
        End If
      Else
        g.FillRectangle(SystemBrushes.Window, rc)
      End If
    End Sub

    ''' <summary>
    ''' Text follows the same priority as the background: gray text when inactive, then red on
    ''' error, highlight text when selected, control text when read-only, and colfg otherwise. The
    ''' string comes from the subclass's Testo.
    ''' </summary>
    Protected Sub DisegnaTesto(ByVal g As Graphics, ByVal rc As Rectangle, _
                               ByVal fo As Font, ByVal sf As StringFormat, _
                               ByVal colfg As Color, _
                               ByVal att As Boolean, ByVal sel As Boolean, ByVal ron As Boolean)
      If att Then
        If Errore Then
          g.DrawString(Testo, fo, Brushes.Red, rc, sf)
        ElseIf sel Then
          g.DrawString(Testo, fo, SystemBrushes.HighlightText, rc, sf)
        ElseIf ron Then
          g.DrawString(Testo, fo, SystemBrushes.ControlText, rc, sf)
        Else
          If colfg.IsSystemColor Then
            g.DrawString(Testo, fo, SystemBrushes.FromSystemColor(colfg), rc, sf)
          Else
            Dim br As Brush = New SolidBrush(colfg)
            g.DrawString(Testo, fo, br, rc, sf)
            br.Dispose()
          End If
        End If
      Else
        g.DrawString(Testo, fo, SystemBrushes.FromSystemColor(SystemColors.GrayText), rc, sf)
      End If
    End Sub

    Friend Overridable Sub Disegna(ByVal g As Graphics, ByVal rc As Rectangle, ByVal fo As Font, _
                                   ByVal sf As StringFormat, _
                                   ByVal colbg As Color, ByVal colfg As Color, _
                                   ByVal att As Boolean, ByVal sel As Boolean, ByVal ron As Boolean)
      ' The background must be filled first, or the fill would paint over the text.
      DisegnaSfondo(g, rc, colbg, att, sel, ron)
      DisegnaTesto(g, rc, fo, sf, colfg, att, sel, ron)
    End Sub

    Friend Overridable Function LarghezzaIdeale(ByVal g As Graphics, ByVal fo As Font, ByVal h As Single) As Single
      ' The ideal width is just the measured width of Testo in the given font.
      Return CSng(g.MeasureString(Me.Testo, fo).Width)
    End Function

    Friend MustOverride Property Testo() As String

    Friend MustOverride ReadOnly Property TestoInfo() As String

  End Class

  ''' <summary>
  ''' A plain text cell: Stringa and Testo read and write the same field with no conversion.
  ''' </summary>
  Private Class TabDCStringa
    Inherits TabDatoCella

    Private m_str As String

    Friend Sub New(ByVal pc As TabColonna, ByVal txt As String)
      MyBase.New(pc)
      m_str = txt
    End Sub

    Friend Property Stringa() As String
      Get
        Return m_str
      End Get
      Set(ByVal value As String)
        m_str = value
      End Set
    End Property

    Friend Overrides Property Testo() As String
      Get
        Return m_str
      End Get
      Set(ByVal value As String)
        m_str = value
      End Set
    End Property

    Friend Overrides ReadOnly Property TestoInfo() As String
      Get
        Return m_str
      End Get
    End Property

  End Class

  ''' <summary>
  ''' Keeps only an index into the column's TipoDatoElenco. The text is looked up on every read, so
  ''' changing the column's list changes what the cell shows.
  ''' </summary>
  Private Class TabDCElencoStringhe
    Inherits TabDatoCella

    Private m_ind As Integer

    Friend Sub New(ByVal pc As TabColonna, ByVal ind As Integer)
      MyBase.New(pc)
      m_ind = ind
    End Sub

    Friend Property Indice() As Integer
      Get
        Return m_ind
      End Get
      Set(ByVal value As Integer)
        m_ind = value
      End Set
    End Property

    Friend Overrides Property Testo() As String
      Get
        Dim vs() As String = Me.Colonna.TipoDatoElenco
        ' An out-of-range index, such as 3 with the list {"A","B","C"} or -1, returns a message
        ' instead of throwing.
        If m_ind >= 0 And m_ind < vs.Length Then
          Return vs(m_ind)
        Else
          Return "Errore: indice non compreso nell'intervallo"
        End If
      End Get
      Set(ByVal value As String)
        Dim vs() As String = Colonna.TipoDatoElenco
        ' Text not in the list gives -1, which the getter then reports as out of range. If the
        ' list has duplicates, the first match wins.
        m_ind = Array.IndexOf(Of String)(vs, value)
      End Set
    End Property

    Friend Overrides ReadOnly Property TestoInfo() As String
      Get
        Dim vs() As String = Me.Colonna.TipoDatoElenco
        If m_ind >= 0 And m_ind < vs.Length Then
          ' The label is 1-based: index 0 of {"A","B"} gives "1) - A".
          Return String.Format("{0}) - {1}", m_ind + 1, vs(m_ind))
        Else
          Return "Errore: indice non compreso nell'intervallo"
        End If
      End Get
    End Property

  End Class

  ''' <summary>
  ''' Stores the number as returned by TipoDatoGrandezza.ValoreBase. Testo formats it through
  ''' TestoNumero, using the column's unit index and number options.
  ''' </summary>
  Private Class TabDCNumero
    Inherits TabDatoCella

    Private m_num As Double

    Friend Sub New(ByVal pc As TabColonna, ByVal v As Double)
      MyBase.New(pc)
      m_num = v
    End Sub

    Friend Property Numero() As Double
      Get
        Return m_num
      End Get
      Set(ByVal value As Double)
        m_num = value
      End Set
    End Property

    Friend Overrides Property Testo() As String
      Get
        Return Colonna.TipoDatoGrandezza.TestoNumero(m_num, Colonna.TipoDatoIndiceUnita, Colonna.TipoDatoOpzioniNumero)
      End Get
      Set(ByVal value As String)
        Dim num As Double = 0
        Try
          ' Double.Parse uses the current culture. Text that fails leaves the stored value
          ' unchanged and does not set Errore.
          num = Double.Parse(value)
        Catch e As Exception
          Return
        End Try
        ' The parsed number and the column's unit index are passed to ValoreBase, and its result
        ' is what gets stored.
        m_num = Colonna.TipoDatoGrandezza.ValoreBase(num, Colonna.TipoDatoIndiceUnita)
      End Set
    End Property

    Friend Overrides ReadOnly Property TestoInfo() As String
      Get
        ' The raw stored number is shown next to unit symbol 0, whatever unit the column displays.
        Return String.Format("{0} [{1}]", m_num, Colonna.TipoDatoGrandezza.Simbolo(0))
      End Get
    End Property

  End Class

  Private Class TabDCColore
    Inherits TabDatoCella

    Private m_col As Color

    Friend Sub New(ByVal pc As TabColonna, ByVal col As Color)
      MyBase.New(pc)
      m_col = col
    End Sub

    Friend Property Colore() As Color
      Get
        Return m_col
      End Get
      Set(ByVal value As Color)
        m_col = value
      End Set
    End Property

    Friend Overrides Sub Disegna(ByVal g As Graphics, ByVal rc As Rectangle, ByVal fo As Font, _
                                 ByVal sf As StringFormat, _
                                 ByVal colbg As Color, ByVal colfg As Color, _
                                 ByVal att As Boolean, ByVal sel As Boolean, ByVal ron As Boolean)
      ' An active cell that is not selected is filled with its own colour, tinted when read-only,
      ' and labelled in control text. This ignores colbg, colfg and the error state. Inactive or
      ' selected cells fall back to the base painting.
      If att AndAlso Not sel Then
        If ron Then
          Dim br As New SolidBrush(Col.ColoreAlphaBlend(Color.FromArgb(127, 211, 211, 211), m_col, -1))
          g.FillRectangle(br, rc)
          br.Dispose()
        Else
          Dim br As New SolidBrush(m_col)
          g.FillRectangle(br, rc)
          br.Dispose()
        End If
        g.DrawString(Testo, fo, SystemBrushes.ControlText, rc, sf)
      Else
        MyBase.Disegna(g, rc, fo, sf, colbg, colfg, att, sel, ron)
      End If
    End Sub

    Friend Overrides Property Testo() As String
      Get
        ' ToHtml drops the alpha channel, so reading Testo and writing it back yields an opaque
        ' colour.
        Return ColorTranslator.ToHtml(m_col)
      End Get
      Set(ByVal value As String)
        ' FromHtml is not wrapped in Try here, unlike the numeric setters, so text it cannot parse
        ' raises an exception to the caller.
        m_col = ColorTranslator.FromHtml(value)
      End Set
    End Property

    Friend Overrides ReadOnly Property TestoInfo() As String
      Get
        ' Unlike Testo, this shows alpha and each channel in decimal, next to the HTML form.
        Return String.Format("{0} (A: {1} R: {2} G: {3} B: {4})", _
                             ColorTranslator.ToHtml(m_col), _
                             m_col.A, m_col.R, m_col.G, m_col.B)
      End Get
    End Property

  End Class

  ''' <summary>
  ''' Holds any object. Its text is the object's ToString, or an empty string for Nothing.
  ''' </summary>
  Private Class TabDCDatoUtente
    Inherits TabDatoCella

    Private m_obj As Object

    Friend Sub New(ByVal pc As TabColonna, ByVal obj As Object)
      MyBase.New(pc)
      m_obj = obj
    End Sub

    Friend Property Dato() As Object
      Get
        Return m_obj
      End Get
      Set(ByVal value As Object)
        m_obj = value
      End Set
    End Property

    Friend Overrides Sub Disegna(ByVal g As Graphics, ByVal rc As Rectangle, ByVal fo As Font, _
                                 ByVal sf As StringFormat, _
                                 ByVal colbg As Color, ByVal colfg As Color, _
                                 ByVal att As Boolean, ByVal sel As Boolean, ByVal ron As Boolean)
      g.FillRectangle(Brushes.Black, rc)
    End Sub

    Friend Overrides Property Testo() As String
      Get
        If m_obj Is Nothing Then Return String.Empty
        Return m_obj.ToString
      End Get
      Set(ByVal value As String)
        ' Editing replaces the stored object with the string itself, so afterwards Dato holds a
        ' String.
        m_obj = value
      End Set
    End Property

    Friend Overrides ReadOnly Property TestoInfo() As String
      Get
        Return String.Empty
      End Get
    End Property

  End Class

  ''' <summary>
  ''' A decimal cell whose edits are clamped to the column's OpzDecimale range.
  ''' </summary>
  Private Class TabDCDecimale
    Inherits TabDatoCella

    Private m_dec As Decimal

    Friend Sub New(ByVal pc As TabColonna, ByVal d As Decimal)
      MyBase.New(pc)
      m_dec = d
    End Sub

    Friend Property Numero() As Decimal
      Get
        Return m_dec
      End Get
      Set(ByVal value As Decimal)
        m_dec = value
      End Set
    End Property

    Friend Overrides Property Testo() As String
      Get
        ' Formatted with full precision under the current culture. Decimali is not applied.
        Return String.Format("{0}", m_dec)
      End Get
      Set(ByVal value As String)
        Dim dec As Decimal = 0D
        Try
          ' Parsing uses the current culture, and invalid text leaves the value unchanged.
          dec = Decimal.Parse(value)
        Catch e As Exception
          Return
        End Try
        ' Clamp to the range: with Minimo 0 and Massimo 100, "150" stores 100 and "-5" stores 0.
        ' Incremento plays no part here.
        dec = Math.Max(dec, Colonna.TipoDatoOpzioniDecimale.Minimo)
        dec = Math.Min(dec, Colonna.TipoDatoOpzioniDecimale.Massimo)
        m_dec = dec
      End Set
    End Property

    Friend Overrides ReadOnly Property TestoInfo() As String
      Get
        Return String.Format("{0}", m_dec)
      End Get
    End Property

  End Class

  ''' <summary>
  ''' A boolean cell drawn as a centred check box rather than as text.
  ''' </summary>
  Private Class TabDCBooleano
    Inherits TabDatoCella

    Private m_b As Boolean

    Friend Sub New(ByVal pc As TabColonna, ByVal b As Boolean)
      MyBase.New(pc)
      m_b = b
    End Sub

    Friend Property Valore() As Boolean
      Get
        Return m_b
      End Get
      Set(ByVal value As Boolean)
        m_b = value
      End Set
    End Property

    Friend Overrides Sub Disegna(ByVal g As Graphics, ByVal rc As Rectangle, ByVal fo As Font, _
                                 ByVal sf As StringFormat, _
                                 ByVal colbg As Color, ByVal colfg As Color, _
                                 ByVal att As Boolean, ByVal sel As Boolean, ByVal ron As Boolean)
      ' The background follows the base rules, but no text is drawn, only the glyph.
      Me.DisegnaSfondo(g, rc, colbg, att, sel, ron)
      Dim sz As Size = SystemInformation.MenuCheckSize
      ' Integer division centres the glyph: a 100-pixel-wide cell with a 13-pixel check gives an X
      ' offset of 43. In a cell narrower than the check, the offset goes negative.
      Dim rcc As New Rectangle(rc.X + (rc.Width - sz.Width) \ 2, rc.Y + (rc.Height - sz.Height) \ 2, sz.Width, sz.Height)
      ' With visual styles on, the themed check-box state is picked from the value and read-only
      ' flag, using the disabled variant when read-only. Otherwise ControlPaint draws it from
      ' combined ButtonState flags.
      If Application.RenderWithVisualStyles Then
        Dim rend As System.Windows.Forms.VisualStyles.VisualStyleRenderer
        If m_b Then
          If Not ron Then
            rend = New System.Windows.Forms.VisualStyles.VisualStyleRenderer(System.Windows.Forms.VisualStyles.VisualStyleElement.Button.CheckBox.CheckedNormal)
          Else
            rend = New System.Windows.Forms.VisualStyles.VisualStyleRenderer(System.Windows.Forms.VisualStyles.VisualStyleElement.Button.CheckBox.CheckedDisabled)
          End If
        Else
          If Not ron Then
            rend = New System.Windows.Forms.VisualStyles.VisualStyleRenderer(System.Windows.Forms.VisualStyles.VisualStyleElement.Button.CheckBox.UncheckedNormal)
          Else
            rend = New System.Windows.Forms.VisualStyles.VisualStyleRenderer(System.Windows.Forms.VisualStyles.VisualStyleElement.Button.CheckBox.UncheckedDisabled)
          End If
        End If
        rend.DrawBackground(g, rcc)
      Else
        Dim bs As ButtonState = ButtonState.Normal
        If m_b Then bs = bs Or ButtonState.Checked
        If ron Then bs = bs Or ButtonState.Inactive
        ControlPaint.DrawCheckBox(g, rcc, bs)
      End If
    End Sub

    Friend Overrides Property Testo() As String
      Get
        ' Gives "True" or "False", which Boolean.Parse in the setter reads back.
        Return String.Format("{0}", m_b)
      End Get
      Set(ByVal value As String)
        Dim bol As Boolean = False
        Try
          ' Only "True" or "False" is accepted, ignoring case and surrounding spaces. Text such as
          ' "1" leaves the value unchanged.
          bol = Boolean.Parse(value)
        Catch e As Exception
          Return
        End Try
        m_b = bol
      End Set
    End Property

    Friend Overrides ReadOnly Property TestoInfo() As String
      Get
        Return String.Format("{0}", m_b)
      End Get
    End Property

  End Class


  ''' <summary>
  ''' Carries whether a row or column property change affects layout. The parameterless constructor
  ''' assumes it does.
  ''' </summary>
  Public Class ISGriRigColPropChangedEventArgs
    Inherits EventArgs

    Private m_il As Boolean

    Friend Sub New()
      MyBase.New()
      m_il = True
    End Sub

    Friend Sub New(ByVal il As Boolean)
      MyBase.New()
      m_il = il
    End Sub

    Public ReadOnly Property InfluenzaLayout() As Boolean
      Get
        Return m_il
      End Get
    End Property

  End Class

  ''' <summary>
  ''' A row index and a column index, with -1 meaning none. ImpostaIndici lets derived argument
  ''' types set them after construction.
  ''' </summary>
  Public Class ISGriIndexEventArgs
    Inherits EventArgs

    Private m_i As Integer
    Private m_j As Integer

    Friend Sub New()
      MyBase.New()
      m_i = -1
      m_j = -1
    End Sub

    Friend Sub New(ByVal i As Integer, ByVal j As Integer)
      MyBase.New()
      m_i = i
      m_j = j
    End Sub

    Protected Sub ImpostaIndici(ByVal i As Integer, ByVal j As Integer)
      m_i = i
      m_j = j
    End Sub

    Public ReadOnly Property IRig() As Integer
      Get
        Return m_i
      End Get
    End Property

    Public ReadOnly Property ICol() As Integer
      Get
        Return m_j
      End Get
    End Property

  End Class

  ' /** Classe per EventArgs Evento SelectionChanged
  '   */ ------------------------------------------
  Public Class ISGriSelectionEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' The selection rectangle. Its IMin/JMin and IMax/JMax become the row and column bounds
    ''' exposed below.
    ''' </summary>
    Private m_ms As SDaMatSelezione

    Friend Sub New()
      MyBase.New()
      m_ms = SDaMatSelezione.Nulla
    End Sub

    Friend Sub New(ByVal ms As SDaMatSelezione)
      MyBase.New()
      m_ms = ms
    End Sub

    Public ReadOnly Property IRig0() As Integer
      Get
        Return m_ms.IMin
      End Get
    End Property

    Public ReadOnly Property ICol0() As Integer
      Get
        Return m_ms.JMin
      End Get
    End Property

    Public ReadOnly Property IRig1() As Integer
      Get
        Return m_ms.IMax
      End Get
    End Property

    Public ReadOnly Property ICol1() As Integer
      Get
        Return m_ms.JMax
      End Get
    End Property

    Public ReadOnly Property Vuota() As Boolean
      Get
        ' The selection counts as empty when either lower index is negative or the selection
        ' object reports itself empty.
        If m_ms.IMin < 0 Or m_ms.JMin < 0 Or m_ms.Vuota Then Return True
        Return False
      End Get
    End Property

  End Class

  Partial Public Class ISGriTextChangingEventArgs
    Inherits ISGriIndexEventArgs

    Private m_vtes As String    ' /** Vecchio testo */ --------
    Private m_ntes As String    ' /** Nuovo testo */ -----------
    Private m_vnum As Double    ' /** Vecchio numero */ -------
    Private m_nnum As Double    ' /** Nuovo numero */ ----------
    Private m_vind As Integer   ' /** Vecchio indice */ --------
    Private m_nind As Integer   ' /** Nuovo indice */ -----------
    Private m_vcol As Color     ' /** Vecchio color */ --------
    Private m_ncol As Color     ' /** Nuovo color */ -----------
    Private m_vdec As Decimal   ' /** Vecchio decimale */ ------
    Private m_ndec As Decimal   ' /** Nuovo decimale */ --------
    Private m_vboo As Boolean   ' /** Vecchio booleano */ ------
    Private m_nboo As Boolean   ' /** Nuovo booleano */ --------
    Private m_cm As Boolean     ' /** Flag cambiamento */ -----
    Private m_te As String      ' /** Stringa Errore  */   ------
    ''' <summary>
    ''' m_td says which old/new pair was filled in; the other pairs keep their defaults (-1, Black,
    ''' 0, False).
    ''' </summary>
    Private m_td As TabTipoDato ' /** Tipo dato */ ------------

    ''' <summary>
    ''' The base constructor is not called with indices, so IRig and ICol stay -1, and m_cm starts
    ''' False, unlike in the other overloads.
    ''' </summary>
    Friend Sub New()
      m_vtes = String.Empty : m_ntes = String.Empty
      m_vnum = 0 : m_nnum = 0
      m_vind = -1 : m_nind = -1
      m_vcol = Color.Black : m_ncol = Color.Black
      m_vdec = 0 : m_ndec = 0
      m_vboo = False : m_nboo = False
      m_cm = False
      m_te = String.Empty : m_td = TabTipoDato.Stringa
    End Sub

    ''' <summary>
    ''' The text-only overload marks the change as Stringa and sets every typed pair to its default.
    ''' </summary>
    Friend Sub New(ByVal i As Integer, ByVal j As Integer, ByVal vtes As String, ByVal ntes As String)
      MyBase.New(i, j)
      m_vtes = vtes : m_ntes = ntes
      m_vnum = 0 : m_nnum = 0
      m_vind = -1 : m_nind = -1
      m_vcol = Color.Black : m_ncol = Color.Black
      m_vdec = 0 : m_ndec = 0
      m_vboo = False : m_nboo = False
      m_cm = True
      m_te = String.Empty : m_td = TabTipoDato.Stringa
    End Sub

    ''' <summary>
    ''' Overload resolution depends on the last two argument types. Double values select this Numero
    ''' form, so numeric callers must not pass Integer values.
    ''' </summary>
    Friend Sub New(ByVal i As Integer, ByVal j As Integer, _
                   ByVal vtes As String, ByVal ntes As String, _
                   ByVal vnum As Double, ByVal nnum As Double)
      MyBase.New(i, j)
      m_vtes = vtes : m_ntes = ntes
      m_vnum = vnum : m_nnum = nnum
      m_vind = -1 : m_nind = -1
      m_vcol = Color.Black : m_ncol = Color.Black
      m_vdec = 0 : m_ndec = 0
      m_vboo = False : m_nboo = False
      m_cm = True
      m_te = String.Empty : m_td = TabTipoDato.Numero
    End Sub

    ''' <summary>
    ''' Integer arguments select this ElencoStringhe overload, which stores list indices instead of
    ''' numbers.
    ''' </summary>
    Friend Sub New(ByVal i As Integer, ByVal j As Integer, _
                   ByVal vtes As String, ByVal ntes As String, _
                   ByVal vind As Integer, ByVal nind As Integer)
      MyBase.New(i, j)
      m_vtes = vtes : m_ntes = ntes
      m_vnum = 0 : m_nnum = 0
      m_vind = vind : m_nind = nind
      m_vcol = Color.Black : m_ncol = Color.Black
      m_vdec = 0 : m_ndec = 0
      m_vboo = False : m_nboo = False
      m_cm = True
      m_te = String.Empty : m_td = TabTipoDato.ElencoStringhe
    End Sub

  End Class

End Class
