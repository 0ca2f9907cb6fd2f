' Holds the drawing options for piles, loads and results: colours and size coefficients. It moves
' them between a parameter tree built by CreaParametriDefault, the private fields behind the
' properties, an XML element and a copy made by Clone. Values go from a tree into the fields
' through EseguiLetturaValori and back through EseguiScritturaValori. Both match parameters by
' type and index, so their indices must agree with those given in CreaParametriDefault, while
' ReimpostaValori repeats the same defaults separately. XML puts the fields in attributes and the
' base fields (Campi) in a child element, and reading accepts only version 1.0.
Imports System.Drawing
Imports System.Xml
Imports MideVan.Risorse

''' <summary>
''' Oggetto di gestione delle Opzioni "Grafiche" di PaliSol.
''' </summary>
<System.Serializable()> _
Public NotInheritable Class ModPaliSolOpzioni
    Inherits MideVan.ProGeo.ModOpzioni

    ''' <summary>
    ''' Crea un oggetto parametri con la struttura e i valori di default per ModPaliSolOpzioni.
    ''' </summary>
    ''' <returns>Un oggetto PrmParametri</returns>
    Public Shared Function CreaParametriDefault() As PrmParametri
        ' Builds one branch "Disegno" with three folders; each parameter is addressed by its type
        ' plus an index, and indices are unique per type across all folders: colours use 0 to 5
        ' and doubles 1 to 6.
        Dim prm As PrmParametri
        Dim ram As PrmParRamo
        Dim car As PrmParCartella

        'Crea i Parametri.
        prm = New PrmParametri("Opzioni PaliSol")

        '
        '(
        ram = prm.AggiungiRamo("Disegno")
        '
        '  (
        car = ram.AggiungiCartella("Pali")
        ' Alpha 128 of 255 makes the outline and axis colours about half transparent.
        car.AggiungiParColor(0, "Colore contorno.", Color.FromArgb(128, 128, 128, 128))
        car.AggiungiParColor(1, "Colore asse.", Color.FromArgb(128, 0, 0, 255))
        car.AggiungiParColor(2, "Colore vettori.", Color.Black)
        ' Index 4 here, not 3, because the folder "Carichi" takes colour index 3;
        ' EseguiLetturaValori maps ParColor(4) to DisPalCol3.
        car.AggiungiParColor(4, "Colore testi.", Color.Red)
        ' Doubles start at index 1; the last argument is the validation minimum of 0, while
        ' EseguiControllo reports any value that is zero or below.
        car.AggiungiParDoubleConvalidaMin(1, "Coefficiente per lunghezza tratto pali.", UMis.Dimensione.Nessuna, 0.8, 0)
        car.AggiungiParDoubleConvalidaMin(2, "Coefficiente per spessore tratto pali.", UMis.Dimensione.Nessuna, 0.2, 0)
        car.AggiungiParDoubleConvalidaMin(3, "Coefficiente per altezza testi vettori pali.", UMis.Dimensione.Nessuna, 2, 0)
        car.AggiungiParDoubleConvalidaMin(4, "Coefficiente per dimensione freccia vettori pali.", UMis.Dimensione.Nessuna, 1.5, 0)
        car.AggiungiParDoubleConvalidaMin(5, "Coefficiente per altezza testi pali.", UMis.Dimensione.Nessuna, 6, 0)
        '  )
        '
        '  (
        car = ram.AggiungiCartella("Carichi")
        ' Colour index 3 belongs to this folder and feeds DisCarColLin.
        car.AggiungiParColor(3, "Colore linee.", Color.Red)
        '  )
        '
        '  (
        car = ram.AggiungiCartella("Risultati")
        ' Double index 6 and colour index 5 are the highest indices, which is what the size checks
        ' in EseguiLetturaValori and EseguiScritturaValori test for.
        car.AggiungiParDoubleConvalidaMin(6, "Coefficiente per altezza testi.", UMis.Dimensione.Nessuna, 6, 0)
        car.AggiungiParColor(5, "Colore testi.", Color.Black)
        '  )
        ')
        '

        Return prm
    End Function

#Region "Costruttori"

    ''' <summary>
    ''' Inizializza l'oggetto con i valori di default.
    ''' </summary>
    Friend Sub New()
        ' Fields start at the same values as the defaults in CreaParametriDefault; the two lists
        ' must be changed together.
        ReimpostaValori()
    End Sub

#End Region 'Costruttori

#Region "Variabili, Proprietà e Metodi Condivisi"

    ''' <summary>
    ''' Colour fields pc0 to pc3 back the pile outline, axis, vector and text colours, held in the
    ''' parameter tree at colour indices 0, 1, 2 and 4.
    ''' </summary>
    Private m_dis_pc0 As Drawing.Color
    Public Property DisPalCol0() As Drawing.Color
        Get
            Return m_dis_pc0
        End Get
        Set(ByVal value As Drawing.Color)
            m_dis_pc0 = value
        End Set
    End Property
    Private m_dis_pc1 As Drawing.Color
    Public Property DisPalCol1() As Drawing.Color
        Get
            Return m_dis_pc1
        End Get
        Set(ByVal value As Drawing.Color)
            m_dis_pc1 = value
        End Set
    End Property
    Private m_dis_pc2 As Drawing.Color
    Public Property DisPalCol2() As Drawing.Color
        Get
            Return m_dis_pc2
        End Get
        Set(ByVal value As Drawing.Color)
            m_dis_pc2 = value
        End Set
    End Property
    Private m_dis_pc3 As Drawing.Color
    Public Property DisPalCol3() As Drawing.Color
        Get
            Return m_dis_pc3
        End Get
        Set(ByVal value As Drawing.Color)
            m_dis_pc3 = value
        End Set
    End Property

    ''' <summary>
    ''' Coefficients are kept as Single although the tree stores Double; reading narrows them and
    ''' writing widens them back.
    ''' </summary>
    Private m_dis_pltr As Single
    Public Property DisPalLunTra() As Single
        Get
            Return m_dis_pltr
        End Get
        Set(ByVal value As Single)
            m_dis_pltr = value
        End Set
    End Property
    Private m_dis_pstr As Single
    Public Property DisPalSpeTra() As Single
        Get
            Return m_dis_pstr
        End Get
        Set(ByVal value As Single)
            m_dis_pstr = value
        End Set
    End Property
    Private m_dis_patv As Single
    Public Property DisPalAltTesVet() As Single
        Get
            Return m_dis_patv
        End Get
        Set(ByVal value As Single)
            m_dis_patv = value
        End Set
    End Property
    Private m_dis_pdmf As Single
    Public Property DisPalDimFreVet() As Single
        Get
            Return m_dis_pdmf
        End Get
        Set(ByVal value As Single)
            m_dis_pdmf = value
        End Set
    End Property
    Private m_dis_patn As Single
    Public Property DisPalAltTesNum() As Single
        Get
            Return m_dis_patn
        End Get
        Set(ByVal value As Single)
            m_dis_patn = value
        End Set
    End Property

    ''' <summary>
    ''' Load line colour, colour index 3 in the folder "Carichi".
    ''' </summary>
    Private m_dis_ccol As Drawing.Color
    Public Property DisCarColLin() As Drawing.Color
        Get
            Return m_dis_ccol
        End Get
        Set(ByVal value As Drawing.Color)
            m_dis_ccol = value
        End Set
    End Property

    ''' <summary>
    ''' Result text height coefficient, double index 6; the result text colour below is colour index
    ''' 5.
    ''' </summary>
    Private m_dis_rate As Single
    Public Property DisRisAltTes() As Single
        Get
            Return m_dis_rate
        End Get
        Set(ByVal value As Single)
            m_dis_rate = value
        End Set
    End Property
    Private m_dis_rct As Drawing.Color
    Public Property DisRisColTes() As Drawing.Color
        Get
            Return m_dis_rct
        End Get
        Set(ByVal value As Drawing.Color)
            m_dis_rct = value
        End Set
    End Property

    ''' <summary>
    ''' Gives the element name with an optional prefix, e.g. prefix "p" gives "p:ModPaliSolOpzioni";
    ''' Nothing or "" gives the bare name, the same one written and checked by the XML methods.
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "ModPaliSolOpzioni"
        Else
            Return ns_prefix & ":ModPaliSolOpzioni"
        End If
    End Function

#End Region 'Variabili, Proprietà e Metodi Condivisi

#Region "Implementazione di ModPoz"

    ''' <summary>
    ''' Reports each coefficient that is zero or negative through aee, one report per field, and
    ''' changes no value; colours are not checked.
    ''' </summary>
    Protected Overrides Sub EseguiControllo(ByVal aee As IErrAscoltatoreEsteso)
        If m_dis_pltr <= 0.0# Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per lunghezza tratteggi per i pali non valida.", m_dis_pltr, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
        End If
        If m_dis_pstr <= 0.0# Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per spessore tratteggi per i pali non valido.", m_dis_pstr, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
        End If
        If m_dis_patv <= 0.0# Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi vettori pali non valida.", m_dis_patv, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
        End If
        If m_dis_pdmf <= 0.0# Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per dimensione frecce vettori pali non valida.", m_dis_pdmf, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
        End If
        If m_dis_patn <= 0.0# Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi numeri pali non valida.", m_dis_patn, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
        End If
        If m_dis_rate <= 0.0# Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi risultati non valida.", m_dis_rate, 0.0#, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
        End If
    End Sub

    ''' <summary>
    ''' Restores the defaults also given in CreaParametriDefault; Double literals such as 0.8 and 6#
    ''' are narrowed to the nearest Single.
    ''' </summary>
    Public Overrides Sub ReimpostaValori()
        m_dis_pc0 = Color.FromArgb(128, 128, 128, 128)
        m_dis_pc1 = Color.FromArgb(128, 0, 0, 255)
        m_dis_pc2 = Color.Black
        m_dis_pc3 = Color.Red
        '
        m_dis_pltr = 0.8
        m_dis_pstr = 0.2
        m_dis_patv = 2
        m_dis_pdmf = 1.5
        m_dis_patn = 6#
        '
        m_dis_ccol = Color.Red
        '
        m_dis_rate = 6
        m_dis_rct = Color.Black
    End Sub

    Protected Overrides Sub EseguiLetturaValori(ByVal prm As PrmParametri, ByVal aee As IErrAscoltatoreEsteso)
        ' The tree must reach double index 6 and colour index 5, the highest ones read below; both
        ' checks report through aee before any value is read.
        If prm.IndiceMax(PrmParametro.TipoParametro.ValDouble) < 6 Then
            aee.Errore("Numero di parametri ""Double"" insufficiente.")
        End If
        If prm.IndiceMax(PrmParametro.TipoParametro.ValRGBColor) < 5 Then
            aee.Errore("Numero di parametri ""Color"" insufficiente.")
        End If
        '
        m_dis_pc0 = prm.ParColor(0)
        m_dis_pc1 = prm.ParColor(1)
        m_dis_pc2 = prm.ParColor(2)
        ' DisPalCol3 comes from index 4 and DisCarColLin from index 3, following the folders built
        ' in CreaParametriDefault.
        m_dis_pc3 = prm.ParColor(4)
        '
        m_dis_pltr = Convert.ToSingle(prm.ParDouble(1))
        ' Each Double is narrowed to Single, so 0.2 is stored as its nearest Single value, and a
        ' Double beyond the Single range becomes infinity.
        m_dis_pstr = Convert.ToSingle(prm.ParDouble(2))
        m_dis_patv = Convert.ToSingle(prm.ParDouble(3))
        m_dis_pdmf = Convert.ToSingle(prm.ParDouble(4))
        m_dis_patn = Convert.ToSingle(prm.ParDouble(5))
        '
        m_dis_ccol = prm.ParColor(3)
        '
        m_dis_rate = Convert.ToSingle(prm.ParDouble(6))
        m_dis_rct = prm.ParColor(5)
    End Sub

    Protected Overrides Sub EseguiScritturaValori(ByVal prm As PrmParametri, ByVal aee As IErrAscoltatoreEsteso)
        ' Same size checks as reading, so both directions need the same tree layout.
        If prm.IndiceMax(PrmParametro.TipoParametro.ValDouble) < 6 Then
            aee.Errore("Numero di parametri ""Double"" insufficiente.")
        End If
        If prm.IndiceMax(PrmParametro.TipoParametro.ValRGBColor) < 5 Then
            aee.Errore("Numero di parametri ""Color"" insufficiente.")
        End If
        '
        prm.ParColor(0) = m_dis_pc0
        prm.ParColor(1) = m_dis_pc1
        prm.ParColor(2) = m_dis_pc2
        ' Uses the same index map as EseguiLetturaValori; the Single fields widen to Double
        ' without loss.
        prm.ParColor(4) = m_dis_pc3
        '
        prm.ParDouble(1) = m_dis_pltr
        prm.ParDouble(2) = m_dis_pstr
        prm.ParDouble(3) = m_dis_patv
        prm.ParDouble(4) = m_dis_pdmf
        prm.ParDouble(5) = m_dis_patn
        '
        prm.ParColor(3) = m_dis_ccol
        '
        prm.ParDouble(6) = m_dis_rate
        prm.ParColor(5) = m_dis_rct
    End Sub

#End Region 'Implementazione di ModPoz

#Region "Implementazione di ModOpzioni"

    ''' <summary>
    ''' A memberwise copy of this class's own fields is complete, because each of them is a Color or
    ''' Single value type.
    ''' </summary>
    Public Overrides Function Clone() As MideVan.ProGeo.ModOpzioni
        'Shallow copy (Non c'è nulla da copiare in Deep.
        Return DirectCast(Me.MemberwiseClone(), ModPaliSolOpzioni)
    End Function

    ''' <summary>
    ''' Writes one element whose attributes carry all twelve fields after the version attribute,
    ''' then lets c write the base fields inside it before closing it.
    ''' </summary>
    Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String, ByVal c As MideVan.ProGeo.ModOpzioni.Campi)
        wrt.WriteStartElement("ModPaliSolOpzioni", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' Colours are stored as their signed 32-bit ARGB value, e.g. Color.Black becomes
        ' -16777216; only the four channels survive, not the colour's name.
        wrt.WriteAttributeString("dis_pc0", ns_uri, XmlConvert.ToString(m_dis_pc0.ToArgb))
        wrt.WriteAttributeString("dis_pc1", ns_uri, XmlConvert.ToString(m_dis_pc1.ToArgb))
        wrt.WriteAttributeString("dis_pc2", ns_uri, XmlConvert.ToString(m_dis_pc2.ToArgb))
        wrt.WriteAttributeString("dis_pc3", ns_uri, XmlConvert.ToString(m_dis_pc3.ToArgb))
        '
        wrt.WriteAttributeString("dis_pltr", ns_uri, XmlConvert.ToString(m_dis_pltr))
        ' XmlConvert writes the Single in a culture-independent form, so the decimal separator
        ' does not depend on the machine's settings.
        wrt.WriteAttributeString("dis_pstr", ns_uri, XmlConvert.ToString(m_dis_pstr))
        wrt.WriteAttributeString("dis_patv", ns_uri, XmlConvert.ToString(m_dis_patv))
        wrt.WriteAttributeString("dis_pdmf", ns_uri, XmlConvert.ToString(m_dis_pdmf))
        wrt.WriteAttributeString("dis_patn", ns_uri, XmlConvert.ToString(m_dis_patn))
        '
        wrt.WriteAttributeString("dis_ccol", ns_uri, XmlConvert.ToString(m_dis_ccol.ToArgb))
        '
        wrt.WriteAttributeString("dis_rate", ns_uri, XmlConvert.ToString(m_dis_rate))
        wrt.WriteAttributeString("dis_rct", ns_uri, XmlConvert.ToString(m_dis_rct.ToArgb))
        '
        c.ConvertiInXml(wrt, ns_uri)
        '
        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Expects the reader on the start tag of ModPaliSolOpzioni with versione as its first
    ''' attribute; the other attributes may come in any order, unknown ones are ignored, and missing
    ''' ones leave the current field values.
    ''' </summary>
    Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String, ByVal c As MideVan.ProGeo.ModOpzioni.Campi)

        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModPaliSolOpzioni" Then
            Throw New ErrXmlConvNomeElementoException("ModPaliSolOpzioni", rdr.LocalName)
        End If
        ' versione must be the first attribute, not just present anywhere; a file with it in
        ' another position throws.
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("ModPaliSolOpzioni", "versione")
        End If
        Select Case rdr.Value
            Case "1.0"
                'Nessuna azione.
            Case Else
                Throw New ErrXmlConvVersioneException("ModPaliSolOpzioni", rdr.Value)
        End Select
        ' The loop starts on versione, which matches no case and is skipped, then visits every
        ' remaining attribute.
        Do
            Select Case rdr.LocalName
                Case "dis_pc0"
                    ' Rebuilds the Color from the written ARGB integer, e.g. -16777216 gives
                    ' opaque black with the same four channels.
                    m_dis_pc0 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_pc1"
                    m_dis_pc1 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_pc2"
                    m_dis_pc2 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_pc3"
                    m_dis_pc3 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                    '
                Case "dis_pltr"
                    m_dis_pltr = XmlConvert.ToSingle(rdr.Value)
                Case "dis_pstr"
                    m_dis_pstr = XmlConvert.ToSingle(rdr.Value)
                Case "dis_patv"
                    m_dis_patv = XmlConvert.ToSingle(rdr.Value)
                Case "dis_pdmf"
                    m_dis_pdmf = XmlConvert.ToSingle(rdr.Value)
                Case "dis_patn"
                    m_dis_patn = XmlConvert.ToSingle(rdr.Value)
                    '
                Case "dis_ccol"
                    m_dis_ccol = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                    '
                Case "dis_rate"
                    m_dis_rate = XmlConvert.ToSingle(rdr.Value)
                Case "dis_rct"
                    m_dis_rct = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
            End Select
        Loop While rdr.MoveToNextAttribute
        ' Returns from the attributes to the element and records its depth, so a deeper node is a
        ' child and a node at the same or a shallower depth means the element has ended.
        rdr.MoveToElement()
        Dim dp_el As Integer
        dp_el = rdr.Depth
        rdr.Read()
        ' An empty or childless element ends here, so c reads nothing and the base fields keep
        ' their values.
        If rdr.Depth <= dp_el Then Exit Sub
        ' Skips whitespace, comments and other non-element nodes until the first child element,
        ' which is handed to c as the base fields; leaves if the element closes first.
        Do
            If rdr.NodeType = XmlNodeType.Element Then
                c.ConvertiDaXml(rdr, ns_uri)
                Exit Do
            End If
            rdr.Read()
            If rdr.Depth <= dp_el Then Exit Sub
        Loop While True
        ' Runs only after c has read the child, and passes the depth recorded for this element.
        XmlConv.XmlEsciDaElemento(rdr, dp_el)
        'Il codice di controllo non può essere eseguito.
        'La procedura chiamante, che ha impostato l'id, deve eseguire il controllo dei dati.
    End Sub

    ''' <summary>
    ''' Compares the base part first, then every field; Single coefficients compare exactly, so any
    ''' difference in value counts.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not MyBase.Equals(obj) Then Return False
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is ModPaliSolOpzioni Then Return False
        Dim x As ModPaliSolOpzioni
        x = DirectCast(obj, ModPaliSolOpzioni)

        ' Colours compare by ARGB value because Color equality also compares names, so Color.Red
        ' and a colour rebuilt from its ARGB after an XML round trip would otherwise differ.
        If m_dis_pc0.ToArgb <> x.m_dis_pc0.ToArgb Then Return False
        If m_dis_pc1.ToArgb <> x.m_dis_pc1.ToArgb Then Return False
        If m_dis_pc2.ToArgb <> x.m_dis_pc2.ToArgb Then Return False
        If m_dis_pc3.ToArgb <> x.m_dis_pc3.ToArgb Then Return False
        '
        If m_dis_pltr <> x.m_dis_pltr Then Return False
        If m_dis_pstr <> x.m_dis_pstr Then Return False
        If m_dis_patv <> x.m_dis_patv Then Return False
        If m_dis_pdmf <> x.m_dis_pdmf Then Return False
        If m_dis_patn <> x.m_dis_patn Then Return False
        '
        If m_dis_ccol.ToArgb <> x.m_dis_ccol.ToArgb Then Return False
        '
        If m_dis_rate <> x.m_dis_rate Then Return False
        If m_dis_rct.ToArgb <> x.m_dis_rct.ToArgb Then Return False

        Return True
    End Function

#End Region 'Implementazione di ModOpzioni

End Class
