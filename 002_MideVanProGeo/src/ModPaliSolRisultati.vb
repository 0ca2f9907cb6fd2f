Imports System.Text
Imports System.Xml

''' <summary>
''' Results of <see cref="ModPaliSol"/>: the displacements of the foundation for each load case,
''' from which the displacements and forces at the head of each pile are derived in the pile's
''' local frame.
''' </summary>
<Serializable()>
Public NotInheritable Class ModPaliSolRisultati
    Inherits ModRisultati

    Private m_d As ModPaliSolDati
    Private m_o As ModPaliSolOpzioni
    Private m_ris As List(Of ModPaliSol.RisSpostamenti)

    Friend Sub New(ByVal d As ModPaliSolDati, ByVal o As ModPaliSolOpzioni)
        m_d = d
        m_o = o
        m_ris = New List(Of ModPaliSol.RisSpostamenti)(0)
    End Sub

    Friend Property Dati() As ModPaliSolDati
        Get
            Return m_d
        End Get
        Set(ByVal value As ModPaliSolDati)
            m_d = value
        End Set
    End Property

    Friend Property Opzioni() As ModPaliSolOpzioni
        Get
            Return m_o
        End Get
        Set(ByVal value As ModPaliSolOpzioni)
            m_o = value
        End Set
    End Property

    ''' <summary>
    ''' Displacements of the foundation for load case i.
    ''' </summary>
    Default Friend Property Spostamenti(ByVal i As Integer) As ModPaliSol.RisSpostamenti
        Get
            Return m_ris(i)
        End Get
        Set(ByVal value As ModPaliSol.RisSpostamenti)
            m_ris(i) = value
        End Set
    End Property

    Public ReadOnly Property SpostNumero() As Integer
        Get
            Return m_ris.Count
        End Get
    End Property

    Public ReadOnly Property SpostU(ByVal i As Integer) As Double
        Get
            Return m_ris(i).U
        End Get
    End Property

    Public ReadOnly Property SpostV(ByVal i As Integer) As Double
        Get
            Return m_ris(i).V
        End Get
    End Property

    Public ReadOnly Property SpostW(ByVal i As Integer) As Double
        Get
            Return m_ris(i).W
        End Get
    End Property

    Public ReadOnly Property SpostRotX(ByVal i As Integer) As Double
        Get
            Return m_ris(i).RotX
        End Get
    End Property

    Public ReadOnly Property SpostRotY(ByVal i As Integer) As Double
        Get
            Return m_ris(i).RotY
        End Get
    End Property

    Public ReadOnly Property SpostRotZ(ByVal i As Integer) As Double
        Get
            Return m_ris(i).RotZ
        End Get
    End Property

    ''' <summary>
    ''' Drops the earlier results and makes room for n load cases, filled by the calculation.
    ''' </summary>
    Friend Sub Imposta(ByVal n As Integer)
        m_ris.Clear() : m_ris.Capacity = n
        For i As Integer = 0 To n - 1
            m_ris.Add(New ModPaliSol.RisSpostamenti)
        Next
    End Sub

    ''' <summary>
    ''' Displacements sp and forces ss at the head of pile i for load case j, in the pile's local
    ''' frame and solver order: sp = Aᵗ·u, with A the transformation of the pile to the global
    ''' frame and u the displacements of the foundation, and ss = S·sp, with S the stiffness of
    ''' the pile in the soil (the same matrices whose A·S·Aᵗ sum is the global stiffness).
    ''' </summary>
    Friend Sub RisultatiPalo(ByVal i As Integer, ByVal j As Integer, ByVal sp As MatVettore, ByVal ss As MatVettore)
        Dim mt As New MatMatrice(6, 6)
        Dim ml As New MatMatrice(6, 6)
        m_d.MatCongPalo(i, mt)
        m_d.MatLocPalo(i, ml)
        Dim u As MatVettore = m_ris(j).Vettore
        For r As Integer = 0 To 5
            Dim s As Double = 0.0
            For k As Integer = 0 To 5
                s += mt.Ele(k, r) * u(k)
            Next
            sp(r) = s
        Next
        For r As Integer = 0 To 5
            Dim s As Double = 0.0
            For k As Integer = 0 To 5
                s += ml.Ele(r, k) * sp(k)
            Next
            ss(r) = s
        Next
    End Sub

    ''' <summary>
    ''' Forces at the head of pile i for load case j in the local frame of the report: Tx, Ty, Nz
    ''' and the moments Mx, My, Mz.
    ''' </summary>
    Private Function SestettoPalo(ByVal i As Integer, ByVal j As Integer) As SdcSestettoSol
        Dim sp As New MatVettore(6)
        Dim ss As New MatVettore(6)
        RisultatiPalo(i, j, sp, ss)
        Dim ses As New SdcSestettoSol
        ses.NorX = ss(2)
        ses.NorY = ss(1)
        ses.NorZ = -ss(0)
        ses.MomX = ss(5)
        ses.MomY = ss(4)
        ses.MomZ = -ss(3)
        Return ses
    End Function

    Private Shared Function Componente(ByVal ses As SdcSestettoSol, ByVal car As Sdc.CarSol3d) As Double
        Select Case car
            Case Sdc.CarSol3d.Tx : Return ses.NorX
            Case Sdc.CarSol3d.Ty : Return ses.NorY
            Case Sdc.CarSol3d.Nz : Return ses.NorZ
            Case Sdc.CarSol3d.Mx : Return ses.MomX
            Case Sdc.CarSol3d.My : Return ses.MomY
            Case Else : Return ses.MomZ
        End Select
    End Function

    ''' <summary>
    ''' Among all piles and load cases, the forces at the pile head with the largest component
    ''' car (the smallest with neg True); ip and ic return the pile and the load case, -1 and
    ''' ses Nothing when there are no valid results. Ties keep the first found.
    ''' </summary>
    Public Sub SestettoMax(ByVal car As Sdc.CarSol3d, ByVal neg As Boolean, ByRef ses As SdcSestettoSol, ByRef ip As Integer, ByRef ic As Integer)
        ses = Nothing : ip = -1 : ic = -1
        If Not Validi Then Return
        For i As Integer = 0 To m_d.PalNumero - 1
            For j As Integer = 0 To m_ris.Count - 1
                Dim s As SdcSestettoSol = SestettoPalo(i, j)
                Dim v As Double = Componente(s, car)
                If ses Is Nothing OrElse (neg AndAlso v < Componente(ses, car)) OrElse (Not neg AndAlso v > Componente(ses, car)) Then
                    ses = s : ip = i : ic = j
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Lines of text with the range, over the load cases, of each force at the head of pile i;
    ''' no lines without valid results.
    ''' </summary>
    Friend Function TestiPalo(ByVal i As Integer, ByVal ind As Model.IndicazioniBase) As String()
        If Not Validi OrElse m_ris.Count <= 0 Then Return New String() {}
        Dim nomi() As String = {"Tx", "Ty", "Nz", "Mx", "My", "Mz"}
        Dim car() As Sdc.CarSol3d = {Sdc.CarSol3d.Tx, Sdc.CarSol3d.Ty, Sdc.CarSol3d.Nz, Sdc.CarSol3d.Mx, Sdc.CarSol3d.My, Sdc.CarSol3d.Mz}
        Dim opt As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        opt.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaBase
        opt.OpzioniNumero.OrdineBase = -2
        Dim ses(m_ris.Count - 1) As SdcSestettoSol
        For j As Integer = 0 To m_ris.Count - 1
            ses(j) = SestettoPalo(i, j)
        Next
        Dim tit(nomi.Length - 1) As String
        For k As Integer = 0 To nomi.Length - 1
            Dim tip As UMisConvenzioni.Tipologia = If(k < 3, UMisConvenzioni.Tipologia.Forze, UMisConvenzioni.Tipologia.CoppieEMomenti)
            Dim vmin As Double = Componente(ses(0), car(k))
            Dim vmax As Double = vmin
            For j As Integer = 1 To ses.Length - 1
                vmin = Math.Min(vmin, Componente(ses(j), car(k)))
                vmax = Math.Max(vmax, Componente(ses(j), car(k)))
            Next
            Dim sb As New StringBuilder(nomi(k) & " = ")
            ' A range is written only with more than one load case; the unit follows the maximum.
            If ses.Length > 1 Then
                sb.Append(ind.UMConvenzioni.TestoNumero(vmin, tip, opt.OpzioniNumero))
                sb.Append(" ÷ ")
            End If
            sb.Append(ind.UMConvenzioni.TestoMisura(vmax, tip, opt))
            tit(k) = sb.ToString()
        Next
        Return tit
    End Function

    Protected Overrides ReadOnly Property DatiCollegati() As ModDati
        Get
            Return m_d
        End Get
    End Property

    Protected Overrides ReadOnly Property OpzioniCollegate() As ModOpzioni
        Get
            Return m_o
        End Get
    End Property

    ''' <summary>
    ''' The copy has its own displacements and no data or options: the model sets them.
    ''' </summary>
    Public Overrides Function Clone() As ModRisultati
        Dim rc As ModPaliSolRisultati = DirectCast(Me.MemberwiseClone(), ModPaliSolRisultati)
        rc.m_ris = New List(Of ModPaliSol.RisSpostamenti)(m_ris.Count)
        For Each sp As ModPaliSol.RisSpostamenti In m_ris
            rc.m_ris.Add(sp.Clone())
        Next
        rc.m_d = Nothing
        rc.m_o = Nothing
        Return rc
    End Function

    Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String, ByVal c As ModRisultati.Campi)
        wrt.WriteStartElement("ModPaliSolRisultati", ns_uri)
        ' The reader requires versione first, then nr.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("nr", ns_uri, XmlConvert.ToString(m_ris.Count))
        c.ConvertiInXml(wrt, ns_uri)
        For Each sp As ModPaliSol.RisSpostamenti In m_ris
            sp.ConvertiInXml(wrt, ns_uri)
        Next
        wrt.WriteEndElement()
    End Sub

    Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String, ByVal c As ModRisultati.Campi)
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModPaliSolRisultati" Then Throw New ErrXmlConvNomeElementoException("ModPaliSolRisultati", rdr.LocalName)
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("ModPaliSolRisultati", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("ModPaliSolRisultati", rdr.Value)
        If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "nr" Then Throw New ErrXmlConvAttributoMancanteException("ModPaliSolRisultati", "nr")
        Dim n As Integer = XmlConvert.ToInt32(rdr.Value)
        rdr.MoveToElement()
        Dim d As Integer = rdr.Depth
        ' An empty element leaves the results as they were.
        rdr.Read() : If rdr.Depth <= d Then Return
        Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read() : If rdr.Depth <= d Then Return
        Loop
        c.ConvertiDaXml(rdr, ns_uri)
        m_ris.Clear() : m_ris.Capacity = n
        For i As Integer = 0 To n - 1
            Do While rdr.NodeType <> XmlNodeType.Element
                rdr.Read() : If rdr.Depth <= d Then Return
            Loop
            Dim sp As New ModPaliSol.RisSpostamenti
            sp.ConvertiDaXml(rdr, ns_uri)
            m_ris.Add(sp)
        Next
        XmlConv.XmlEsciDaElemento(rdr, d)
    End Sub

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not MyBase.Equals(obj) OrElse Not TypeOf obj Is ModPaliSolRisultati Then Return False
        Dim t As ModPaliSolRisultati = DirectCast(obj, ModPaliSolRisultati)
        If m_ris.Count <> t.m_ris.Count Then Return False
        For i As Integer = 0 To m_ris.Count - 1
            If Not Object.Equals(m_ris(i), t.m_ris(i)) Then Return False
        Next
        Return True
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return MyBase.GetHashCode()
    End Function

End Class
