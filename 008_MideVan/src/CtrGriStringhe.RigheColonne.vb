' Models the grid's columns and rows. TabColonna holds one column's display attributes (title,
' description, colors, current and default width, read-only flag, click switches) and its
' data-type settings. Its setters raise a property-changed notification only when the value really
' changes, and a change of TipoDato raises a separate data-type notification instead. TabRighe and
' TabColonne are Collection(Of T) subclasses whose overridden hooks subscribe to their items'
' events, re-raise them with the collection as sender and report structural edits with their own
' changed event. TabColonna writes its state key by key into a SerializationInfo and reads it back
' in a matching constructor, so both sides must use identical keys. The Reset/ShouldSerialize
' pairs let the Windows Forms designer restore defaults and leave them out of generated code.
Option Explicit On
Option Strict On
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Collections.ObjectModel
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Soap

Partial Public Class CtrGriStringhe
    Inherits System.Windows.Forms.UserControl

    '
    '
    ' Implementazione delle classi figlie
    '
    '

    ''' <summary>
    ''' Raprresenta una colonna della griglia con tutti gli attributi 
    ''' delle sue celle e del suo contenuto
    ''' </summary>
    Partial Public Class TabColonna
        Implements ISerializable
        '
        ' Evento generato quando una proprieta' della colonna cambia
        '
        '
        ' Evento generato quando una proprieta' del tipo associato alla colonna
        ' cambia
        '

        Public Delegate Sub ISDataTypeChangedEventHandler(ByVal sender As Object, _
                                                          ByVal e As EventArgs)
        ''' <summary>
        ''' Two notification shapes: data-type changes carry plain EventArgs, while every other
        ''' property change carries ISGriRigColPropChangedEventArgs with a boolean flag.
        ''' </summary>
        Public Delegate Sub ISPropertyChangedEventHandler(ByVal sender As Object, _
                                                          ByVal e As ISGriRigColPropChangedEventArgs)

        '
        ' Costruttore della colonna
        '
        Public Sub New()
            ' Builds a column titled "Titolo" with 50 as both current and default width, editable,
            ' string data, no list entries, no quantity, unit index 0 and default number options;
            ' it goes through the overload with a double-click flag, which in turn turns
            ' single-click off.
            Call Me.New("Titolo", String.Empty, SystemColors.ControlText, SystemColors.Control, 50, 50, False, False, TabTipoDato.Stringa, New String() {}, UMisGrandezza.Nessuna, 0, UMis.OpzTestoNumero.Predefinito)
        End Sub

        ''' <summary>
        ''' Single-width form: lar is passed as both the current and the default width, and both
        ''' click switches end up False.
        ''' </summary>
        Public Sub New(ByVal tit As String, _
                       ByVal tip As String, _
                       ByVal colfg As Color, _
                       ByVal colbg As Color, _
                       ByVal lar As Integer, _
                       ByVal ron As Boolean, _
                       ByVal tda As TabTipoDato, _
                       ByVal td_ele() As String, _
                       ByVal td_gra As UMisGrandezza, _
                       ByVal td_ium As Integer, _
                       ByVal opn As UMis.OpzTestoNumero)
            Call Me.New(tit, tip, colfg, colbg, lar, lar, ron, False, tda, td_ele, td_gra, td_ium, opn)
        End Sub

        ''' <summary>
        ''' Two-width form without click switches: both clicks are disabled and
        ''' OpzDecimale.Predefinito is supplied further down the chain.
        ''' </summary>
        Public Sub New(ByVal tit As String, _
                       ByVal tip As String, _
                       ByVal colfg As Color, _
                       ByVal colbg As Color, _
                       ByVal lar As Integer, _
                       ByVal larp As Integer, _
                       ByVal ron As Boolean, _
                       ByVal tda As TabTipoDato, _
                       ByVal td_ele() As String, _
                       ByVal td_gra As UMisGrandezza, _
                       ByVal td_ium As Integer, _
                       ByVal opn As UMis.OpzTestoNumero)
            Call Me.New(tit, tip, colfg, colbg, lar, larp, ron, False, tda, td_ele, td_gra, td_ium, opn)
        End Sub

        ''' <summary>
        ''' Takes only the double-click switch; single-click is forced off by the False passed in
        ''' the sca slot of the next overload.
        ''' </summary>
        Public Sub New(ByVal tit As String, _
                       ByVal tip As String, _
                       ByVal colfg As Color, _
                       ByVal colbg As Color, _
                       ByVal lar As Integer, _
                       ByVal larp As Integer, _
                       ByVal ron As Boolean, _
                       ByVal dca As Boolean, _
                       ByVal tda As TabTipoDato, _
                       ByVal td_ele() As String, _
                       ByVal td_gra As UMisGrandezza, _
                       ByVal td_ium As Integer, _
                       ByVal opn As UMis.OpzTestoNumero)
            Call Me.New(tit, tip, colfg, colbg, lar, larp, ron, False, dca, tda, td_ele, td_gra, td_ium, opn)
        End Sub

        ''' <summary>
        ''' Adds the single-click switch; the decimal formatting options default to
        ''' OpzDecimale.Predefinito.
        ''' </summary>
        Public Sub New(ByVal tit As String, _
                       ByVal tip As String, _
                       ByVal colfg As Color, _
                       ByVal colbg As Color, _
                       ByVal lar As Integer, _
                       ByVal larp As Integer, _
                       ByVal ron As Boolean, _
                       ByVal sca As Boolean, _
                       ByVal dca As Boolean, _
                       ByVal tda As TabTipoDato, _
                       ByVal td_ele() As String, _
                       ByVal td_gra As UMisGrandezza, _
                       ByVal td_ium As Integer, _
                       ByVal opn As UMis.OpzTestoNumero)
            Call Me.New(tit, tip, colfg, colbg, lar, larp, ron, sca, dca, tda, td_ele, td_gra, td_ium, opn, OpzDecimale.Predefinito)
        End Sub

        ''' <summary>
        ''' Master constructor that every other public overload ends in; it stores each argument as
        ''' given, with no range check, so td_ium is not validated against the quantity's unit count
        ''' and the td_ele array is kept by reference.
        ''' </summary>
        Public Sub New(ByVal tit As String, _
                        ByVal tip As String, _
                        ByVal colfg As Color, _
                        ByVal colbg As Color, _
                        ByVal lar As Integer, _
                        ByVal larp As Integer, _
                        ByVal ron As Boolean, _
                        ByVal sca As Boolean, _
                        ByVal dca As Boolean, _
                        ByVal tda As TabTipoDato, _
                        ByVal td_ele() As String, _
                        ByVal td_gra As UMisGrandezza, _
                        ByVal td_ium As Integer, _
                        ByVal opn As UMis.OpzTestoNumero, _
                        ByVal opd As OpzDecimale)
            MyBase.New()
            m_tit = tit
            m_tip = tip
            m_colfg = colfg
            m_colbg = colbg
            m_lar = lar
            m_larp = larp
            m_ron = ron
            m_sca = sca
            m_dca = dca
            m_tda = tda
            m_td_ele = td_ele
            m_td_gra = td_gra
            m_td_ium = td_ium
            m_td_opn = opn
            m_td_opd = opd
        End Sub

        '
        ' Costruttore di deserializzazione
        '
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            ' Rebuilds the column from the keys written by _GetObjectData; a key missing from the
            ' stored data makes SerializationInfo throw SerializationException, so renaming a key
            ' on one side breaks loading of data written by the other.
            MyBase.New()

            ' Acquisisce le proprieta' base
            m_tit = info.GetString("Titolo")
            m_tip = info.GetString("Descrizione")
            ' Colors and enums are read with GetValue and the same type they were added with, then
            ' unboxed with DirectCast, which needs the stored type to match exactly.
            m_colfg = DirectCast(info.GetValue("ColoreTesto", GetType(Color)), Color)
            m_colbg = DirectCast(info.GetValue("ColoreSfondo", GetType(Color)), Color)
            ' The key names contain spaces; they are plain lookup keys and must be reproduced
            ' character for character.
            m_lar = info.GetInt32("Larghezza Attuale")
            m_larp = info.GetInt32("Larghezza Predefinita")
            m_ron = info.GetBoolean("SolaLettura")
            m_sca = info.GetBoolean("SingoloClickAttivo")
            m_dca = info.GetBoolean("DoppioClickAttivo")

            ' Acquisisce le proprieta' di tipo
            m_tda = DirectCast(info.GetValue("TipoDato", GetType(TabTipoDato)), TabTipoDato)

            ' Acquisisce la proprieta' TipoDatoElenco con metodo specifico
            Dim i As Integer
            ' The list is stored flattened: a count first, then one string per index. Example:
            ' {"A","B"} was written as num = 2, TipoDatoElenco0 = "A", TipoDatoElenco1 = "B".
            Dim num As Integer = info.GetInt32("TipoDatoElencoNum")
            ' With num = 0 the bounds are 0 To -1, which VB accepts and which yields an empty
            ' array, the same as the constructor default New String() {}.
            ReDim Me.m_td_ele(0 To num - 1)
            For i = 0 To Me.m_td_ele.Length - 1
                Me.m_td_ele(i) = info.GetString("TipoDatoElenco" & i.ToString)
            Next i
            m_td_gra = DirectCast(info.GetValue("TipoDatoGrandezza", GetType(UMisGrandezza)), UMisGrandezza)
            ' The unit index is restored as stored, without the range check that the
            ' TipoDatoIndiceUnita setter applies.
            m_td_ium = info.GetInt32("TipoDatoUnitaMisura")
            m_td_opn = DirectCast(info.GetValue("TipoDatoOpzioniNumero", GetType(UMis.OpzTestoNumero)), UMis.OpzTestoNumero)
            m_td_opd = DirectCast(info.GetValue("TipoDatoOpzioniDecimale", GetType(OpzDecimale)), OpzDecimale)
        End Sub

        '
        ' Implementazione ISerializable: serializzazione
        '
        Private Sub _GetObjectData(ByVal info As SerializationInfo, _
                                   ByVal context As StreamingContext) _
            Implements ISerializable.GetObjectData

            ' Serializza le proprieta' base
            info.AddValue("Titolo", m_tit)
            ' Writes under the same keys the deserialization constructor reads; being private and
            ' bound with Implements, it is reached only through ISerializable.GetObjectData.
            info.AddValue("Descrizione", m_tip)
            ' Colors and enums are added with an explicit type so the reader can request that same
            ' type back.
            info.AddValue("ColoreTesto", m_colfg, GetType(Color))
            info.AddValue("ColoreSfondo", m_colbg, GetType(Color))
            info.AddValue("Larghezza Attuale", m_lar)
            info.AddValue("Larghezza Predefinita", m_larp)
            info.AddValue("SolaLettura", m_ron)
            info.AddValue("SingoloClickAttivo", m_sca)
            info.AddValue("DoppioClickAttivo", m_dca)

            ' Seriallizza le proprieta' di tipo
            info.AddValue("TipoDato", m_tda, GetType(TabTipoDato))

            ' Seriallizza la proprieta' TipoDatoElenco con metodo specifico
            Dim i As Integer
            ' Count first, then each element under "TipoDatoElenco" plus its index, so the reader
            ' can size the array before fetching entries; m_td_ele must not be Nothing here, since
            ' its Length is read.
            info.AddValue("TipoDatoElencoNum", Me.m_td_ele.Length)
            For i = 0 To Me.m_td_ele.Length - 1
                info.AddValue("TipoDatoElenco" & i.ToString, Me.m_td_ele(i))
            Next i
            info.AddValue("TipoDatoGrandezza", m_td_gra, GetType(UMisGrandezza))
            info.AddValue("TipoDatoUnitaMisura", m_td_ium)
            info.AddValue("TipoDatoOpzioniNumero", m_td_opn, GetType(UMis.OpzTestoNumero))
            info.AddValue("TipoDatoOpzioniDecimale", m_td_opd, GetType(OpzDecimale))
        End Sub

        ' ********
        ' *      *
        ' * DATI *
        ' *      *
        ' ********

        ' ************************
        ' *                      *
        ' * PROPRIETA' PUBBLICHE *
        ' *                      *
        ' ************************
        '
        ' Titolo della colonna
        '
        <Category("MideVan"), _
         Description("Titolo"), _
         DefaultValue("Titolo")> _
        Public Property Titolo() As String
            Get
                Return m_tit
            End Get
            Set(ByVal Value As String)
                ' VB string = treats Nothing and "" as equal, so switching between them raises
                ' nothing; every ISPropertyChanged raised in this class passes False except those
                ' from the two width setters.
                If m_tit = Value Then Exit Property
                m_tit = Value
                RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(False))
            End Set
        End Property

        '
        ' Descrizione della colonna
        '
        <Category("MideVan"), _
         Description("Descrizione"), _
         DefaultValue("")> _
        Public Property Descrizione() As String
            Get
                Return m_tip
            End Get
            Set(ByVal Value As String)
                ' Same equality rule as Titolo; the default is the empty string, matching
                ' String.Empty in the default constructor.
                If m_tip = Value Then Exit Property
                m_tip = Value
                RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(False))
            End Set
        End Property

        '
        ' Colore del testo della colonna
        '

        <Category("MideVan"), _
         Description("Colore testo")> _
        Public Property ColTesto() As Color
            Get
                Return m_colfg
            End Get
            Set(ByVal Value As Color)
                ' Color.Equals compares the named/unnamed state as well as ARGB, so assigning an
                ' unnamed color with the same ARGB as the current named one counts as a change and
                ' raises the event.
                If m_colfg.Equals(Value) Then Exit Property
                m_colfg = Value
                RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(False))
            End Set
        End Property
        ''' <summary>
        ''' Found by the designer through its naming convention; it restores
        ''' SystemColors.ControlText and raises the notification even when the color was already the
        ''' default.
        ''' </summary>
        Friend Sub ResetColTesto()
            m_colfg = SystemColors.ControlText
            RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(False))
        End Sub
        Friend Function ShouldSerializeColTesto() As Boolean
            ' Compares ARGB values only, so any color numerically equal to the current ControlText
            ' counts as default and is left out of designer code; the result follows the active
            ' system color scheme.
            Return Not (m_colfg.ToArgb = SystemColors.ControlText.ToArgb)
        End Function

        '
        ' Colore dello sfondo della colonna
        '
        <Category("MideVan"), _
         Description("Colore sfondo")> _
        Public Property ColSfondo() As Color
            Get
                Return m_colbg
            End Get
            Set(ByVal Value As Color)
                ' Same rules as ColTesto, with SystemColors.Control as the default background.
                If m_colbg.Equals(Value) Then Exit Property
                m_colbg = Value
                RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(False))
            End Set
        End Property
        Friend Sub ResetColSfondo()
            m_colbg = SystemColors.Control
            RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(False))
        End Sub
        Friend Function ShouldSerializeColSfondo() As Boolean
            Return Not (m_colbg.ToArgb = SystemColors.Control.ToArgb)
        End Function

        '
        ' Larghezza della colonna
        '
        <Category("MideVan"), _
         Description("Larghezza attuale"), _
         DefaultValue(50)> _
        Public Property Larghezza() As Integer
            Get
                Return m_lar
            End Get
            Set(ByVal Value As Integer)
                If m_lar = Value Then Exit Property
                m_lar = Value
                ' Width changes pass True in the event arguments, so listeners can tell them from
                ' other changes; no range check is made, so zero or negative widths are stored as
                ' given.
                RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(True))
            End Set
        End Property
        '
        ' Larghezza predefinita della colonna
        '
        <Category("MideVan"), _
         Description("Larghezza predefinita"), _
         DefaultValue(50)> _
        Public Property LarghezzaPredefinita() As Integer
            Get
                Return m_larp
            End Get
            Set(ByVal Value As Integer)
                If m_larp = Value Then Exit Property
                m_larp = Value
                ' Uses the same True flag as Larghezza; changing the default width leaves the
                ' current width untouched.
                RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(True))
            End Set
        End Property

        '
        ' Attributo che indica se il campo e` in sola lettura
        '
        <Category("MideVan"), _
         Description("Sola Lettura"), _
         DefaultValue(False)> _
        Public Property SolaLettura() As Boolean
            Get
                Return m_ron
            End Get
            Set(ByVal Value As Boolean)
                If m_ron = Value Then Exit Property
                m_ron = Value
                RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(False))
            End Set
        End Property

        '
        ' Attributo che abilita la generazione dell'evento ISGriCellClick
        '
        <Category("MideVan"), _
         Description("Attiva il singolo click del mouse nelle celle della colonna"), _
         DefaultValue(False)> _
        Public Property SingoloClickAttivo() As Boolean
            Get
                Return m_sca
            End Get
            Set(ByVal Value As Boolean)
                If m_sca = Value Then Exit Property
                m_sca = Value
                RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(False))
            End Set
        End Property

        '
        ' Attributo che abilita la generazione dell'evento ISGriCellDblClick
        '
        <Category("MideVan"), _
         Description("Attiva il doppio click del mouse nelle celle della colonna"), _
         DefaultValue(False)> _
        Public Property DoppioClickAttivo() As Boolean
            Get
                Return m_dca
            End Get
            Set(ByVal Value As Boolean)
                If m_dca = Value Then Exit Property
                m_dca = Value
                RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(False))
            End Set
        End Property

        '
        ' Tipo dato della colonna
        ' 
        <Category("MideVan"), _
         Description("Tipo dato contenuto")> _
        Public Property TipoDato() As TabTipoDato
            Get
                Return m_tda
            End Get
            Set(ByVal Value As TabTipoDato)
                If m_tda = Value Then Exit Property
                m_tda = Value
                ' A type change raises ISDataTypeChanged rather than ISPropertyChanged, so
                ' TabColonne can report it as ISColTypeChanged with the column's index; list,
                ' quantity and option settings are kept across the change.
                RaiseEvent ISDataTypeChanged(Me, EventArgs.Empty)
            End Set
        End Property
        ''' <summary>
        ''' Designer reset to TabTipoDato.Stringa, the constructor default; it raises
        ''' ISDataTypeChanged every time it is called.
        ''' </summary>
        Friend Sub ResetTipoDato()
            m_tda = TabTipoDato.Stringa
            RaiseEvent ISDataTypeChanged(Me, EventArgs.Empty)
        End Sub
        Friend Function ShouldSerializeTipoDato() As Boolean
            Return Not (m_tda = TabTipoDato.Stringa)
        End Function

        '
        ' Tipo dato elenco stringhe: elenco stringhe ammissibili
        '
        <Category("MideVan"), _
         Description("Tipo dato elenco stringhe: stringhe dell'elenco")> _
        Public Property TipoDatoElenco() As String()
            Get
                ' Returns the stored array itself, so a caller editing its elements changes the
                ' column without any notification.
                Return m_td_ele
            End Get
            Set(ByVal Value As String())
                ' Equality is by reference: a different array with identical contents still raises
                ' the event, while reassigning the same array does not.
                If m_td_ele Is Value Then Exit Property
                m_td_ele = Value
                RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(False))
            End Set
        End Property
        Friend Sub ResetTipoDatoElenco()
            ' Resets to a new empty array rather than Nothing, so ShouldSerializeTipoDatoElenco
            ' and _GetObjectData can still read Length.
            m_td_ele = New String() {}
            RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(False))
        End Sub
        Friend Function ShouldSerializeTipoDatoElenco() As Boolean
            ' The designer writes the list only when it has at least one entry.
            Return Not (m_td_ele.Length = 0)
        End Function

        '
        ' Tipo dato numero: grandezza rappresentata
        '
        <Category("MideVan"), _
         Description("Tipo dato numero: grandezza rappresentata")> _
        Public Property TipoDatoGrandezza() As UMisGrandezza
            Get
                Return m_td_gra
            End Get
            Set(ByVal Value As UMisGrandezza)
                If m_td_gra.Equals(Value) Then Exit Property
                ' When the new quantity has a different Dimensione, the unit index is set to 0
                ' before the swap, because the old index counted the previous quantity's units;
                ' with the same Dimensione the index is kept. Example: index 2, new quantity of
                ' another Dimensione, index becomes 0.
                If m_td_gra.Dimensione <> Value.Dimensione Then m_td_ium = 0
                m_td_gra = Value
                RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(False))
            End Set
        End Property
        Friend Sub ResetTipoDatoGrandezza()
            ' Restores UMisGrandezza.Nessuna and raises the notification on every call.
            m_td_gra = UMisGrandezza.Nessuna
            RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(False))
        End Sub
        Friend Function ShouldSerializeTipoDatoGrandezza() As Boolean
            Return Not (m_td_gra.Equals(UMisGrandezza.Nessuna))
        End Function

        '
        ' Tipo dato numero: indice dell'unita` di misura associata
        '
        <Browsable(False), _
         DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
        Public Property TipoDatoIndiceUnita() As Integer
            Get
                ' Hidden from the property grid and from designer code generation, so the designer
                ' never writes the index; it is still carried by _GetObjectData.
                Return m_td_ium
            End Get
            Set(ByVal Value As Integer)
                If m_td_ium = Value Then Exit Property
                ' Accepted only from 0 to NumeroUnita - 1 of the current quantity; anything else,
                ' negatives included, stores 0. Example: with NumeroUnita = 3, value 2 is kept,
                ' while 5 or -1 become 0.
                If Value >= 0 And Value < m_td_gra.NumeroUnita Then m_td_ium = Value Else m_td_ium = 0
                RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(False))
            End Set
        End Property

        '
        ' Tipo dato numero: opzioni formattazione
        '
        <Category("MideVan"), _
         Description("Tipo dato numero: opzioni formattazione")> _
        Public Property TipoDatoOpzioniNumero() As UMis.OpzTestoNumero
            Get
                Return m_td_opn
            End Get
            Set(ByVal Value As UMis.OpzTestoNumero)
                ' Compared with Equals, so assigning options equal to the current ones raises
                ' nothing.
                If m_td_opn.Equals(Value) Then Exit Property
                m_td_opn = Value
                RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(False))
            End Set
        End Property
        Friend Sub ResetTipoDatoOpzioniNumero()
            m_td_opn = UMis.OpzTestoNumero.Predefinito
            RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(False))
        End Sub
        Friend Function ShouldSerializeTipoDatoOpzioniNumero() As Boolean
            ' The designer writes the number options only when they differ from
            ' UMis.OpzTestoNumero.Predefinito.
            Return Not (m_td_opn.Equals(UMis.OpzTestoNumero.Predefinito))
        End Function

        '
        ' Tipo dato decimale: opzioni formattazione
        '
        <Category("MideVan"), _
         Description("Tipo dato decimale: opzioni formattazione")> _
        Public Property TipoDatoOpzioniDecimale() As OpzDecimale
            Get
                Return m_td_opd
            End Get
            Set(ByVal Value As OpzDecimale)
                If m_td_opd.Equals(Value) Then Exit Property
                m_td_opd = Value
                RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(False))
            End Set
        End Property
        Friend Sub ResetTipoDatoOpzioniDecimale()
            m_td_opd = OpzDecimale.Predefinito
            RaiseEvent ISPropertyChanged(Me, New ISGriRigColPropChangedEventArgs(False))
        End Sub
        Friend Function ShouldSerializeTipoDatoOpzioniDecimale() As Boolean
            ' The designer writes the decimal options only when they differ from
            ' OpzDecimale.Predefinito.
            Return Not (m_td_opd.Equals(OpzDecimale.Predefinito))
        End Function

    End Class


    ''' <summary>
    ''' Ordered row list that forwards each row's property changes as ISRowPropChanged and reports
    ''' structural changes with ISRowsChanged; the overridden Collection hooks keep handler
    ''' subscriptions in step with membership.
    ''' </summary>
    Public Class TabRighe
        Inherits Collection(Of TabRiga)

        ' ************
        ' *          *
        ' * ENVENTI  *
        ' *          *
        ' ************
        Public Event ISRowPropChanged(ByVal sender As Object, _
                                      ByVal e As ISGriRigColPropChangedEventArgs)
        Public Event ISRowsChanged(ByVal sender As Object, _
                                   ByVal e As EventArgs)

        ' ************
        ' *          *
        ' *  COSTRUT *
        ' *          *
        ' ************
        Public Sub New(ByVal nrig As Integer)
            ' Fills the list with nrig new rows through Add, so each gets its handler in
            ' InsertItem; zero or a negative count leaves it empty.
            MyBase.New()
            For i As Integer = 0 To nrig - 1
                Add(New TabRiga)
            Next i
        End Sub

        ' ************************
        ' *                      *
        ' * PROPRIETA' PUBBLICHE *
        ' *                      *
        ' ************************
        Public Property Numero() As Integer
            Get
                Return Count
            End Get
            Set(ByVal Value As Integer)
                ' Any different count rebuilds the whole list through Reimposta instead of
                ' trimming or appending, so existing rows are discarded. Example: 3 rows and
                ' Numero = 5 give 5 new rows; setting 5 again does nothing.
                If Count <> Value Then Reimposta(Value)
            End Set
        End Property
        ' *****
        ' * ROW
        ' *****
        Public Shadows ReadOnly Property Riga(ByVal i As Integer) As TabRiga
            Get
                ' Indexed read access; an index outside 0 to Count - 1 throws
                ' ArgumentOutOfRangeException from Collection(Of T).
                Return MyBase.Item(i)
            End Get
        End Property

        ' ************************
        ' *                      *
        ' * METODI PUBBLICI      *
        ' *                      *
        ' ************************
        ' *********
        ' * REIMPOSTA
        ' *********
        Public Sub Reimposta(ByVal nrig As Integer)
            ' Clear goes through ClearItems, detaching every row and raising ISRowsChanged once;
            ' each Add then raises it again, so listeners get nrig + 1 notifications.
            Clear()
            For i As Integer = 0 To nrig - 1
                Add(New TabRiga)
            Next
        End Sub
        ' *********
        ' * INSERISCI
        ' *********
        Public Sub Inserisci(ByVal irig As Integer, ByVal nrig As Integer)
            ' Inserts at consecutive indexes so the new rows occupy irig to irig + nrig - 1 and
            ' the old rows from irig move down by nrig. Example: irig = 2, nrig = 3 puts new rows
            ' at 2, 3, 4 and the former row 2 at 5.
            For i As Integer = irig To irig + nrig - 1
                Insert(i, New TabRiga)
            Next
        End Sub
        ' *********
        ' * AGGIUNGI
        ' *********
        Public Sub Aggiungi(ByVal nrig As Integer)
            ' Appends nrig rows at the end, with one ISRowsChanged per row.
            For i As Integer = 0 To nrig - 1
                Add(New TabRiga)
            Next
        End Sub
        ' *********
        ' * ELIMINA
        ' *********
        Public Sub Elimina(ByVal irig As Integer, ByVal nrig As Integer)
            ' Removes at the same index each time because the following rows shift up after each
            ' removal. Example: five rows, irig = 1, nrig = 2 remove the original rows 1 and 2,
            ' leaving 0, 3, 4; if irig + nrig exceeds Count an exception stops it partway, after
            ' the earlier removals.
            For i As Integer = 0 To nrig - 1
                RemoveAt(irig)
            Next
        End Sub

        ' ************************
        ' *                      *
        ' * METODI PROTETTI      *
        ' *                      *
        ' ************************
        '
        ' Gestisce le modifiche alle righe
        '
        Private Sub ChangedHandler(ByVal sender As Object, _
                                   ByVal e As ISGriRigColPropChangedEventArgs)
            ' Re-raises with the collection as sender, so listeners receive the list, not the row
            ' that changed, and the original arguments.
            RaiseEvent ISRowPropChanged(Me, e)
        End Sub

        ' *****************
        ' * SetItem
        ' *****************
        Protected Overrides Sub SetItem(ByVal index As Integer, _
                                        ByVal item As TabRiga)
            ' Detaches the row being replaced so it stops forwarding once out of the list, then
            ' attaches the new one; RemoveHandler matches by the same AddressOf target, so both
            ' sides must name ChangedHandler.
            RemoveHandler Me.Item(index).ISPropertyChanged, _
                          AddressOf Me.ChangedHandler
            AddHandler item.ISPropertyChanged, AddressOf ChangedHandler
            MyBase.SetItem(index, item)
            RaiseEvent ISRowsChanged(Me, EventArgs.Empty)
        End Sub

        ' *****************
        ' * InsertItem
        ' *****************
        Protected Overrides Sub InsertItem(ByVal index As Integer, _
                                           ByVal item As TabRiga)
            ' Attaches before the base insert, so the row forwards changes from the moment it is
            ' in the list.
            AddHandler item.ISPropertyChanged, AddressOf ChangedHandler
            MyBase.InsertItem(index, item)
            RaiseEvent ISRowsChanged(Me, EventArgs.Empty)
        End Sub

        ' *****************
        ' * RemoveItem
        ' *****************
        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            ' Detaches while the row is still reachable at index, before the base removal drops
            ' it.
            RemoveHandler Me.Item(index).ISPropertyChanged, _
                          AddressOf Me.ChangedHandler
            MyBase.RemoveItem(index)
            RaiseEvent ISRowsChanged(Me, EventArgs.Empty)
        End Sub

        ' *****************
        ' * ClearItems
        ' *****************
        Protected Overrides Sub ClearItems()
            ' Detaches every row, then clears, raising a single ISRowsChanged for the whole
            ' operation.
            Dim r As TabRiga
            For Each r In Items
                RemoveHandler r.ISPropertyChanged, _
                              AddressOf Me.ChangedHandler
            Next r
            MyBase.ClearItems()
            RaiseEvent ISRowsChanged(Me, EventArgs.Empty)
        End Sub
    End Class


    '
    ' Collezione di colonne: utilizzata per gestire le proprieta' di 
    ' configurazione del controllo
    '
    <Serializable()> _
    Partial Public Class TabColonne
        Inherits Collection(Of TabColonna)

        ' ************
        ' *          *
        ' * EVENTI   *
        ' *          *
        ' ************
        '
        ' Evento generato quando una proprieta' della colonna cambia
        '
        Public Event ISColPropChanged As ISColPropChangedEventHandler
        '
        ' Evento generato quando una proprieta` di tipo della colonna cambia
        '
        Public Event ISColTypeChanged As ISColTypeChangedEventHandler
        '
        ' Evento generato quando la collezione di colonne cambia
        '
        Public Event ISColsChanged As ISColsChangedEventHandler

        ' ************
        ' *          *
        ' *  COSTRUT *
        ' *          *
        ' ************
        Public Sub New(ByVal ncol As Integer)
            ' Fills the list with ncol default columns through Add.
            MyBase.New()
            For i As Integer = 0 To ncol - 1
                Add(New TabColonna)
            Next i
        End Sub

        ' ************************
        ' *                      *
        ' * PROPRIETA' PUBBLICHE *
        ' *                      *
        ' ************************
        Public Property Numero() As Integer
            Get
                Return Count
            End Get
            Set(ByVal Value As Integer)
                ' Any different count rebuilds every column as a default through Reimposta.
                If Count <> Value Then Reimposta(Value)
            End Set
        End Property
        Public Shadows ReadOnly Property Colonna(ByVal i As Integer) As TabColonna
            Get
                Return MyBase.Item(i)
            End Get
        End Property

        ' ************************
        ' *                      *
        ' * METODI PUBBLICI      *
        ' *                      *
        ' ************************
        ' *********
        ' * REIMPOSTA
        ' *********
        Public Sub Reimposta(ByVal ncol As Integer)
            ' Clear followed by ncol fresh default columns; existing titles, widths and types are
            ' lost.
            Clear()
            For i As Integer = 0 To ncol - 1
                Add(New TabColonna)
            Next
        End Sub
        ' *********
        ' * INSERISCI
        ' *********
        Public Sub Inserisci(ByVal icol As Integer, ByVal ncol As Integer)
            ' Same index arithmetic as TabRighe.Inserisci: new columns at icol to icol + ncol - 1,
            ' existing ones shifted right by ncol.
            For i As Integer = icol To icol + ncol - 1
                Insert(i, New TabColonna)
            Next
        End Sub
        ' *********
        ' * AGGIUNGI
        ' *********
        Public Sub Aggiungi(ByVal ncol As Integer)
            For i As Integer = 0 To ncol - 1
                Add(New TabColonna)
            Next
        End Sub
        ' *********
        ' * ELIMINA
        ' *********
        Public Sub Elimina(ByVal icol As Integer, ByVal ncol As Integer)
            ' Removes at icol repeatedly, since each removal shifts the following columns left;
            ' icol + ncol must not exceed Count.
            For i As Integer = 0 To ncol - 1
                RemoveAt(icol)
            Next
        End Sub

        ' ************************
        ' *                      *
        ' * METODI PROTETTI      *
        ' *                      *
        ' ************************
        '
        ' Gestisce la propagazione delle modifiche alle colonne
        '
        Private Sub PropChangedHandler(ByVal sender As Object, _
                                       ByVal e As ISGriRigColPropChangedEventArgs)
            ' Forwards a column's property change with the collection as sender and the original
            ' arguments, so the width flag reaches listeners unchanged.
            RaiseEvent ISColPropChanged(Me, e)
        End Sub
        Private Sub TypeChangedHandler(ByVal sender As Object, _
                                       ByVal e As EventArgs)
            ' Looks up the sending column by reference in Items; a sender not in the list yields
            ' -1, and the index found is passed as both values of ISGriIndexEventArgs.
            Dim index As Integer = Items.IndexOf(DirectCast(sender, TabColonna))
            RaiseEvent ISColTypeChanged(Me, New ISGriIndexEventArgs(index, index))
        End Sub


        ' *****************
        ' * SetItem
        ' *****************
        Protected Overrides Sub SetItem(ByVal index As Integer, ByVal item As TabColonna)
            ' Moves both subscriptions from the column being replaced to the new one before the
            ' base replacement, then raises ISColsChanged once.
            RemoveHandler Me.Item(index).ISPropertyChanged, _
                          AddressOf Me.PropChangedHandler
            RemoveHandler Me.Item(index).ISDataTypeChanged, _
                          AddressOf Me.TypeChangedHandler
            AddHandler item.ISPropertyChanged, AddressOf PropChangedHandler
            AddHandler item.ISDataTypeChanged, AddressOf TypeChangedHandler
            MyBase.SetItem(index, item)
            RaiseEvent ISColsChanged(Me, EventArgs.Empty)
        End Sub

    End Class
End Class
