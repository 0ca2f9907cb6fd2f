Option Strict On
Option Explicit On

Imports Microsoft.DirectX

'
'
Public NotInheritable Class DirXAniLuceRotazione
    Implements IDirXAnimazione, IDirXAniLuceDirezionale, IDirXAniLucePuntuale, IDirXAniLuceConica
    '
    Private m_p0 As G3dPunto
    Private m_v0 As G3dVettore
    Private m_vang As Double
    Private m_tass As Single
    Private m_tr As G3dTrasf
    '
    Public Sub New()
        MyClass.New(G3dPunto.Zero, G3dVettore.VersoreIx, Math.PI / 50.0)
    End Sub
    Public Sub New(ByVal p0 As G3dPunto, ByVal v0 As G3dVettore, ByVal vang As Double)
        m_p0 = p0
        m_v0 = v0
        m_vang = vang
        m_tass = 0.0F
        m_tr = New G3dTrasf
        ImpostaMatrice()
    End Sub
    Public Property Punto() As G3dPunto
        Get
            Return m_p0
        End Get
        Set(ByVal value As G3dPunto)
            m_p0 = value
        End Set
    End Property
    Public Property Asse() As G3dVettore
        Get
            Return m_v0
        End Get
        Set(ByVal value As G3dVettore)
            m_v0 = value
        End Set
    End Property
    Public Property Velocita() As Double
        Get
            Return m_vang
        End Get
        Set(ByVal value As Double)
            m_vang = value
        End Set
    End Property
    '
    Private Sub ImpostaMatrice()
        Dim arot As Double = m_vang * m_tass
        m_v0.Versore()
        m_tr.ImpRuotaN(arot, m_v0.u, m_v0.v, m_v0.w, m_p0.x, m_p0.y, m_p0.z)
    End Sub
    '
    ' +++ IMPLEMENTAZIONE DI IDirXAnimazione +++ 
    '
    Private Sub DirXAnimazione_ImpostaTempo(ByVal tass As Single, ByVal tint As Single) Implements IDirXAnimazione.ImpostaTempo
        If m_tass <> tass Then
            m_tass = tass
            ImpostaMatrice()
        End If
    End Sub
    '
    ' +++ IMPLEMENTAZIONE DI IDirXAniLuceDirezionale +++ 
    '
    Private Function DirXAniLuceDir_Colore(ByVal col As System.Drawing.Color) As System.Drawing.Color Implements IDirXAniLuceDirezionale.Colore
        Return col
    End Function
    '
    Private Function DirXAniLuceDir_Direzione(ByVal d As G3dVettore) As G3dVettore Implements IDirXAniLuceDirezionale.Direzione
        Return m_tr.Trasforma(d)
    End Function
    '
    ' +++ IMPLEMENTAZIONE DI IDirXAniLucePuntuale +++ 
    '
    Private Function DirXAniLucePun_Colore(ByVal col As System.Drawing.Color) As System.Drawing.Color Implements IDirXAniLucePuntuale.Colore
        Return col
    End Function
    '
    Private Function DirXAniLucePun_Posizione(ByVal p As G3dPunto) As G3dPunto Implements IDirXAniLucePuntuale.Posizione
        Return m_tr.Trasforma(p)
    End Function
    '
    Private Function DirXAniLucePun_Raggio(ByVal r As Double) As Double Implements IDirXAniLucePuntuale.Raggio
        Return r
    End Function
    '
    Private Function DirXAniLucePun_AttenuazioneCost(ByVal a As Single) As Single Implements IDirXAniLucePuntuale.AttenuazioneCost
        Return a
    End Function
    '
    Private Function DirXAniLucePun_AttenuazioneLin(ByVal a As Single) As Single Implements IDirXAniLucePuntuale.AttenuazioneLin
        Return a
    End Function
    '
    Private Function DirXAniLucePun_AttenuazioneQuad(ByVal a As Single) As Single Implements IDirXAniLucePuntuale.AttenuazioneQuad
        Return a
    End Function
    '
    ' +++ IMPLEMENTAZIONE DI IDirXAniLuceConica +++ 
    '
    Private Function DirXAniLuceCon_Colore(ByVal col As System.Drawing.Color) As System.Drawing.Color Implements IDirXAniLuceConica.Colore
        Return col
    End Function
    '
    Private Function DirXAniLuceCon_Posizione(ByVal p As G3dPunto) As G3dPunto Implements IDirXAniLuceConica.Posizione
        Return m_tr.Trasforma(p)
    End Function
    '
    Private Function DirXAniLuceCon_Direzione(ByVal d As G3dVettore) As G3dVettore Implements IDirXAniLuceConica.Direzione
        Return m_tr.Trasforma(d)
    End Function
    '
    Private Function DirXAniLuceCon_Raggio(ByVal r As Double) As Double Implements IDirXAniLuceConica.Raggio
        Return r
    End Function
    '
    Private Function DirXAniLuceCon_AttenuazioneCost(ByVal a As Single) As Single Implements IDirXAniLuceConica.AttenuazioneCost
        Return a
    End Function
    '
    Private Function DirXAniLuceCon_AttenuazioneLin(ByVal a As Single) As Single Implements IDirXAniLuceConica.AttenuazioneLin
        Return a
    End Function
    '
    Private Function DirXAniLuceCon_AttenuazioneQuad(ByVal a As Single) As Single Implements IDirXAniLuceConica.AttenuazioneQuad
        Return a
    End Function
    '
    Private Function DirXAniLuceCon_AngoloInterno(ByVal ai As Double) As Double Implements IDirXAniLuceConica.AngoloInterno
        Return ai
    End Function
    '
    Private Function DirXAniLuceCon_AngoloEsterno(ByVal ae As Double) As Double Implements IDirXAniLuceConica.AngoloEsterno
        Return ae
    End Function
    '
End Class
