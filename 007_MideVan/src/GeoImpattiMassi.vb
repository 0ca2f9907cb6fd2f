#Region " GeoImpattiMassi "
''' <summary>
''' Parametri per calcolo del volume
''' </summary>
<Serializable()> _
Public NotInheritable Class GeoImpattiMassi

#Region " DatiKarTerreno "
  ''' <summary>
  ''' Parametri per calcolo del volume con metodo KarTerreno
  ''' </summary>
  Public NotInheritable Class DatiKarTerreno

#Region " Costruttore "
    ''' <summary>
    ''' Istanzia un nuovo oggetto con i valori di default
    ''' </summary>
    Public Sub New()
      ' Defaults: N = 0.75, Y = 0.04, E = 200000, Es = 2100000.
      Me.New(0.75, 0.04, 200000, 2100000)
    End Sub
    ''' <summary>
    ''' Istanzia un nuovo oggetto
    ''' </summary>
    Public Sub New(ByVal bn As Double, ByVal ty As Double, ByVal mod_e As Double, ByVal mod_es As Double)
      ' Every instance starts active, since Attivo is not a constructor argument. No value is
      ' range-checked, so zero or negative values are stored as given.
      m_mcat = True
      m_n = bn
      m_y = ty
      m_e = mod_e
      m_es = mod_es
    End Sub
#End Region

#Region " Elementi "

    ''' <summary>
    ''' Dim fields in a class are Private; the properties have no modifier and so are Public.
    ''' </summary>
    Dim m_mcat As Boolean
    ''' <summary>
    ''' Turning this off keeps the parameter values; nothing here resets them.
    ''' </summary>
    Property Attivo() As Boolean
      Get
        Return m_mcat
      End Get
      Set(ByVal value As Boolean)
        m_mcat = value
      End Set
    End Property
    Dim m_n As Double
    Property N() As Double
      Get
        Return m_n
      End Get
      Set(ByVal value As Double)
        m_n = value
      End Set
    End Property
    Dim m_y As Double
    Property Y() As Double
      Get
        Return m_y
      End Get
      Set(ByVal value As Double)
        m_y = value
      End Set
    End Property
    Dim m_e As Double
    Property E() As Double
      Get
        Return m_e
      End Get
      Set(ByVal value As Double)
        m_e = value
      End Set
    End Property
    Dim m_es As Double
    Property Es() As Double
      Get
        Return m_es
      End Get
      Set(ByVal value As Double)
        m_es = value
      End Set
    End Property

#End Region

  End Class
#End Region

#Region " DatiKarCls "
  ''' <summary>
  ''' Parametri per calcolo del volume con metodo KarCls
  ''' </summary>
  Public NotInheritable Class DatiKarCls

#Region " Costruttore "
    ''' <summary>
    ''' Istanzia un nuovo oggetto con i valori di default
    ''' </summary>
    Public Sub New()
      ' Same defaults as DatiKarTerreno except Y, which is 200 here instead of 0.04.
      Me.New(0.75, 200, 200000, 2100000)
    End Sub
    ''' <summary>
    ''' Istanzia un nuovo oggetto
    ''' </summary>
    Public Sub New(ByVal bn As Double, ByVal ty As Double, ByVal mod_e As Double, ByVal mod_es As Double)
      ' Attivo always starts True, and the values are stored without checks.
      m_mcat = True
      m_n = bn
      m_y = ty
      m_e = mod_e
      m_es = mod_es
    End Sub
#End Region

#Region " Elementi "

    Dim m_mcat As Boolean
    Property Attivo() As Boolean
      Get
        Return m_mcat
      End Get
      Set(ByVal value As Boolean)
        m_mcat = value
      End Set
    End Property
    Dim m_n As Double
    Property N() As Double
      Get
        Return m_n
      End Get
      Set(ByVal value As Double)
        m_n = value
      End Set
    End Property
    Dim m_y As Double
    Property Y() As Double
      Get
        Return m_y
      End Get
      Set(ByVal value As Double)
        m_y = value
      End Set
    End Property
    Dim m_e As Double
    Property E() As Double
      Get
        Return m_e
      End Get
      Set(ByVal value As Double)
        m_e = value
      End Set
    End Property
    Dim m_es As Double
    Property Es() As Double
      Get
        Return m_es
      End Get
      Set(ByVal value As Double)
        m_es = value
      End Set
    End Property

#End Region

  End Class
#End Region

#Region " DatiBerezanTerreno "
  ''' <summary>
  ''' Parametri per calcolo del volume con metodo BerezanTerreno
  ''' </summary>
  Public NotInheritable Class DatiBerezanTerreno

#Region " Costruttore "
    ''' <summary>
    ''' Istanzia un nuovo oggetto con i valori di default
    ''' </summary>
    Public Sub New()
      ' Defaults: Csi = 2.22, Gamma = 12.
      Me.New(2.22, 12)
    End Sub
    ''' <summary>
    ''' Istanzia un nuovo oggetto
    ''' </summary>
    Public Sub New(c As Double, g As Double)
      ' c goes to Csi and g goes to Gamma, with no range checks.
      m_mcat = True
      m_csi = c
      m_gam = g
    End Sub
#End Region

#Region " Elementi "
    Dim m_mcat As Boolean
    Property Attivo() As Boolean
      Get
        Return m_mcat
      End Get
      Set(ByVal value As Boolean)
        m_mcat = value
      End Set
    End Property

    Dim m_csi As Double
    Property Csi() As Double
      Get
        Return m_csi
      End Get
      Set(ByVal value As Double)
        m_csi = value
      End Set
    End Property

    Dim m_gam As Double
    Property Gamma() As Double
      Get
        Return m_gam
      End Get
      Set(ByVal value As Double)
        m_gam = value
      End Set
    End Property

#End Region

  End Class
#End Region

#Region " DatiYoungTerreno "
  ''' <summary>
  ''' Parametri per calcolo del volume con metodo YoungTerreno
  ''' </summary>
  Public NotInheritable Class DatiYoungTerreno

#Region " Costruttore "
    ''' <summary>
    ''' Istanzia un nuovo oggetto con i valori di default
    ''' </summary>
    Public Sub New()
      ' Default: Ks = 10.
      Me.New(10)
    End Sub
    ''' <summary>
    ''' Istanzia un nuovo oggetto
    ''' </summary>
    Public Sub New(ByVal ks As Double)
      m_mcat = True
      ' VB names are case-insensitive, so m_Ks here is the m_ks field declared below.
      m_Ks = ks

    End Sub
#End Region

#Region " Elementi "
    Dim m_mcat As Boolean
    Property Attivo() As Boolean
      Get
        Return m_mcat
      End Get
      Set(ByVal value As Boolean)
        m_mcat = value
      End Set
    End Property

    Dim m_ks As Double
    Property Ks() As Double
      Get
        Return m_ks
      End Get
      Set(ByVal value As Double)
        m_ks = value
      End Set
    End Property

#End Region

  End Class
#End Region

#Region " DatiYoungRoccia "
  ''' <summary>
  ''' Parametri per calcolo del volume con metodo YoungRoccia
  ''' </summary>
  Public NotInheritable Class DatiYoungRoccia

#Region " Costruttore "
    ''' <summary>
    ''' Istanzia un nuovo oggetto con i valori di default
    ''' </summary>
    Public Sub New()
      ' Defaults: Qc = 200, Kq = 0.5.
      Me.New(200, 0.5)
    End Sub
    ''' <summary>
    ''' Istanzia un nuovo oggetto
    ''' </summary>
    Public Sub New(ByVal qc As Double, ByVal kq As Double)
      m_mcat = True
      m_qc = qc
      m_kq = kq
    End Sub
#End Region

#Region " Elementi "
    Dim m_mcat As Boolean
    Property Attivo() As Boolean
      Get
        Return m_mcat
      End Get
      Set(ByVal value As Boolean)
        m_mcat = value
      End Set
    End Property


    Dim m_qc As Double
    Property Qc() As Double
      Get
        Return m_qc
      End Get
      Set(ByVal value As Double)
        m_qc = value
      End Set
    End Property

    Dim m_kq As Double
    Property Kq() As Double
      Get
        Return m_kq
      End Get
      Set(ByVal value As Double)
        m_kq = value
      End Set
    End Property
#End Region

  End Class
#End Region

#Region " DatiYoungCls "

  ''' <summary>
  ''' Parametri per calcolo del volume con metodo YoungCls
  ''' </summary>
  Public NotInheritable Class DatiYoungCls

#Region " Costruttore "
    ''' <summary>
    ''' Istanzia un nuovo oggetto con i valori di default
    ''' </summary>
    Public Sub New()
      ' Defaults: Armato = True, Fc = 500, B = 100, Tc = 0.5, Kd = 1.
      Me.New(True, 500, 100, 0.5, 1)
    End Sub
    ''' <summary>
    ''' Istanzia un nuovo oggetto
    ''' </summary>
    Public Sub New(ByVal carm As Boolean, ByVal fc As Double, ByVal b As Double, ByVal tc As Double, ByVal kd As Double)
      ' Armato comes from carm, while Attivo is always set True, independent of it.
      m_mcat = True
      m_carm = carm
      m_fc = fc
      m_b = b
      m_tc = tc
      m_kd = kd
    End Sub
#End Region

#Region " Elementi "
    Dim m_mcat As Boolean
    Property Attivo() As Boolean
      Get
        Return m_mcat
      End Get
      Set(ByVal value As Boolean)
        m_mcat = value
      End Set
    End Property


    Dim m_carm As Boolean
    Property Armato() As Boolean
      Get
        Return m_carm
      End Get
      Set(ByVal value As Boolean)
        m_carm = value
      End Set
    End Property

    Dim m_fc As Double
    Property Fc() As Double
      Get
        Return m_fc
      End Get
      Set(ByVal value As Double)
        m_fc = value
      End Set
    End Property

    Dim m_b As Double
    Property B() As Double
      Get
        Return m_b
      End Get
      Set(ByVal value As Double)
        m_b = value
      End Set
    End Property

    Dim m_tc As Double
    Property Tc() As Double
      Get
        Return m_tc
      End Get
      Set(ByVal value As Double)
        m_tc = value
      End Set
    End Property

    Dim m_kd As Double
    Property Kd() As Double
      Get
        Return m_kd
      End Get
      Set(ByVal value As Double)
        m_kd = value
      End Set
    End Property

#End Region

  End Class
#End Region

End Class
#End Region
