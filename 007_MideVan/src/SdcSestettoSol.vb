Imports System.Xml

''' <summary>
''' Sestetto di sollecitazioni: forze (NorX, NorY, NorZ) e momenti (MomX, MomY, MomZ) riferiti a un punto.
''' </summary>
<Serializable()> Public NotInheritable Class SdcSestettoSol
    Implements ICloneable, IXmlConvertibile

    Public Property NorX As Double
    Public Property NorY As Double
    Public Property NorZ As Double
    Public Property MomX As Double
    Public Property MomY As Double
    Public Property MomZ As Double

    Public Sub New()
    End Sub

    ''' <summary>Sestetto con le forze (nx, ny, nz) e i momenti (mx, my, mz).</summary>
    Public Sub New(ByVal nx As Double, ByVal ny As Double, ByVal nz As Double, ByVal mx As Double, ByVal my As Double, ByVal mz As Double)
        NorX = nx : NorY = ny : NorZ = nz
        MomX = mx : MomY = my : MomZ = mz
    End Sub

    Public Function Clone() As SdcSestettoSol
        Return DirectCast(MemberwiseClone(), SdcSestettoSol)
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

    ''' <summary>
    ''' Aggiunge la forza f applicata nel punto pa; i momenti sono riferiti al punto pr.
    ''' </summary>
    Public Sub Somma(ByVal pr As G3dPunto, ByVal f As G3dVettore, ByVal pa As G3dPunto)
        Dim dx As Double = pa.x - pr.x, dy As Double = pa.y - pr.y, dz As Double = pa.z - pr.z
        NorX += f.u : NorY += f.v : NorZ += f.w
        MomX += dy * f.w - dz * f.v
        MomY += dz * f.u - dx * f.w
        MomZ += dx * f.v - dy * f.u
    End Sub

    ''' <summary>Somma componente per componente il sestetto s (riferito allo stesso punto).</summary>
    Public Sub Somma(ByVal s As SdcSestettoSol)
        NorX += s.NorX : NorY += s.NorY : NorZ += s.NorZ
        MomX += s.MomX : MomY += s.MomY : MomZ += s.MomZ
    End Sub

    ''' <summary>
    ''' Trasporta il sestetto dal punto pa al punto pb: le forze restano, ai momenti si aggiunge
    ''' il momento delle forze applicate in pa rispetto a pb, (pa - pb) x F.
    ''' </summary>
    Public Sub Trasporta(ByVal pa As G3dPunto, ByVal pb As G3dPunto)
        Dim dx As Double = pa.x - pb.x, dy As Double = pa.y - pb.y, dz As Double = pa.z - pb.z
        MomX += dy * NorZ - dz * NorY
        MomY += dz * NorX - dx * NorZ
        MomZ += dx * NorY - dy * NorX
    End Sub

    ''' <summary>Componente della forza lungo la direzione v (v reso unitario).</summary>
    Public Function ComponenteForze(ByVal v As G3dVettore) As Double
        Dim u As G3dVettore = v
        u.Versore()
        Return NorX * u.u + NorY * u.v + NorZ * u.w
    End Function

    ''' <summary>
    ''' Esprime il sestetto negli assi ruotati dell'angolo ang (radianti, antiorario) attorno
    ''' all'asse K (z): le componenti x e y di forze e momenti diventano quelle lungo i nuovi assi;
    ''' le componenti z restano.
    ''' </summary>
    Public Sub RuotaK(ByVal ang As Double)
        Dim c As Double = Math.Cos(ang), s As Double = Math.Sin(ang)
        Dim fx As Double = NorX * c + NorY * s, fy As Double = -NorX * s + NorY * c
        Dim mx As Double = MomX * c + MomY * s, my As Double = -MomX * s + MomY * c
        NorX = fx : NorY = fy : MomX = mx : MomY = my
    End Sub

    ''' <summary>
    ''' Momento del sestetto attorno all'asse di direzione asse passante per polo, con le forze
    ''' applicate in pf. Ogni componente (tre forze e tre momenti) dà un contributo: con
    ''' negativi falso si sommano i contributi positivi, con negativi vero quelli negativi.
    ''' </summary>
    Public Function ComponenteMomenti(ByVal asse As G3dVettore, ByVal pf As G3dPunto, ByVal polo As G3dPunto, ByVal negativi As Boolean) As Double
        Dim u As G3dVettore = asse
        u.Versore()
        Dim r As New G3dVettore(polo, pf)
        Dim c(5) As Double
        c(0) = r.ProdVett(New G3dVettore(NorX, 0, 0)) * u
        c(1) = r.ProdVett(New G3dVettore(0, NorY, 0)) * u
        c(2) = r.ProdVett(New G3dVettore(0, 0, NorZ)) * u
        c(3) = MomX * u.u
        c(4) = MomY * u.v
        c(5) = MomZ * u.w
        Dim s As Double = 0.0
        For Each v As Double In c
            If negativi AndAlso v < 0 Then s += v
            If Not negativi AndAlso v > 0 Then s += v
        Next
        Return s
    End Function

    ''' <summary>
    ''' Momento risultante del sestetto rispetto a polo, con le forze applicate in pf:
    ''' M + (pf - polo) x F.
    ''' </summary>
    Public Function RisultanteMomenti(ByVal pf As G3dPunto, ByVal polo As G3dPunto) As G3dVettore
        Dim r As New G3dVettore(polo, pf)
        Dim mf As G3dVettore = r.ProdVett(New G3dVettore(NorX, NorY, NorZ))
        Return New G3dVettore(MomX + mf.u, MomY + mf.v, MomZ + mf.w)
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim o As SdcSestettoSol = TryCast(obj, SdcSestettoSol)
        If o Is Nothing Then Return False
        Return NorX = o.NorX AndAlso NorY = o.NorY AndAlso NorZ = o.NorZ AndAlso MomX = o.MomX AndAlso MomY = o.MomY AndAlso MomZ = o.MomZ
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return NorX.GetHashCode()
    End Function

    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("SdcSestettoSol", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("NorX", ns_uri, XmlConvert.ToString(NorX))
        wrt.WriteAttributeString("NorY", ns_uri, XmlConvert.ToString(NorY))
        wrt.WriteAttributeString("NorZ", ns_uri, XmlConvert.ToString(NorZ))
        wrt.WriteAttributeString("MomX", ns_uri, XmlConvert.ToString(MomX))
        wrt.WriteAttributeString("MomY", ns_uri, XmlConvert.ToString(MomY))
        wrt.WriteAttributeString("MomZ", ns_uri, XmlConvert.ToString(MomZ))
        wrt.WriteEndElement()
    End Sub

    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        If (rdr.NodeType <> XmlNodeType.Element) OrElse (rdr.LocalName <> "SdcSestettoSol") Then Throw New ErrXmlConvNomeElementoException("SdcSestettoSol", rdr.LocalName)
        If Not rdr.MoveToFirstAttribute OrElse (rdr.LocalName <> "versione") Then Throw New ErrXmlConvAttributoMancanteException("SdcSestettoSol", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("SdcSestettoSol", rdr.Value)
        While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "NorX" : NorX = XmlConvert.ToDouble(rdr.Value)
                Case "NorY" : NorY = XmlConvert.ToDouble(rdr.Value)
                Case "NorZ" : NorZ = XmlConvert.ToDouble(rdr.Value)
                Case "MomX" : MomX = XmlConvert.ToDouble(rdr.Value)
                Case "MomY" : MomY = XmlConvert.ToDouble(rdr.Value)
                Case "MomZ" : MomZ = XmlConvert.ToDouble(rdr.Value)
            End Select
        End While
        rdr.MoveToElement()
        ' Lascia il lettore sul nodo che segue l'elemento.
        rdr.Skip()
    End Sub

End Class
