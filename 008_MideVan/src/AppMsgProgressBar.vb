' Drives a Windows Forms ProgressBar from a step counter fed through IMsgUltimazione and
' IMsgAvanzamento. The counter m_i is kept raw, while PassoAttuale clamps it into m_imin..m_imax
' and is the only value ever written to the bar. Each change of bar, total or position calls one
' of the Ctr* helpers, and every helper returns at once when no bar is attached, so counting works
' without a bar. This component never requests cancellation.
Imports System.ComponentModel

Public Class AppMsgProgressBar
  Inherits System.ComponentModel.Component
  Implements IMsgUltimazione

#Region " Codice generato da Progettazione Componenti "

  <System.Diagnostics.DebuggerNonUserCode()> _
  Public Sub New(ByVal Container As System.ComponentModel.IContainer)
    MyClass.New()
    Container.Add(Me)
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Public Sub New()
    MyBase.New()
    InitializeComponent()
  End Sub

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub
  Private components As System.ComponentModel.IContainer

  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    components = New System.ComponentModel.Container()
  End Sub

#End Region

  Private m_pbr As ProgressBar = Nothing

  <Category("MideVan"), Description("ProgressBar a cui inviare i dati."), DefaultValue(GetType(ProgressBar), Nothing)> Public Property MsgProgressBar() As ProgressBar
    Get
      Return m_pbr
    End Get
    Set(ByVal Value As ProgressBar)
      m_pbr = Value
      ' Attaching a bar pushes the current range and position into it at once, so a bar assigned
      ' mid-run starts at the right step.
      CtrImposta()
    End Set
  End Property

  Private Sub CtrImposta()

    If m_pbr Is Nothing Then
      Exit Sub
    End If

    m_pbr.Step = 1
    ' Minimum and Maximum are set before Value, so the clamped position already fits the new range
    ' when it is assigned.
    m_pbr.Minimum = m_imin
    m_pbr.Maximum = NumeroPassi
    m_pbr.Value = PassoAttuale

  End Sub

  Private Sub CtrNumPassi()

    If m_pbr Is Nothing Then
      Exit Sub
    End If

    m_pbr.Value = PassoAttuale

  End Sub

  Private Sub CtrAvanza()

    If m_pbr Is Nothing Then
      Exit Sub
    End If

    ' Increment moves the bar by the gap between the clamped step and the bar's current value. For
    ' example, a bar at 40 with PassoAttuale 55 gets Increment(15).
    m_pbr.Increment(PassoAttuale - m_pbr.Value)

  End Sub

  'IMsgAvanzamento

  Private m_imin As Integer = 0

  Private m_imax As Integer = 100

  Private m_i As Integer = 0

  Private m_oc As Boolean = False

  Private Sub Avanza(ByVal np As Integer) Implements MideVan.IMsgAvanzamento.Avanza
    m_i += np
    CtrAvanza()
  End Sub

  Private ReadOnly Property CancellazioneRichiesta() As Boolean Implements MideVan.IMsgAvanzamento.CancellazioneRichiesta
    Get
      Return False
    End Get
  End Property

  Private Property CancellazioneEffettuata() As Boolean Implements MideVan.IMsgAvanzamento.CancellazioneEffettuata
    Get
      Return m_oc
    End Get
    Set(ByVal Value As Boolean)
      m_oc = Value
    End Set
  End Property

  Private Property NumeroPassi() As Integer Implements MideVan.IMsgUltimazione.NumeroPassi
    Get
      Return m_imax
    End Get
    Set(ByVal Value As Integer)
      ' Setting the same total returns early without touching the bar.
      If m_imax = Value Then
        Exit Property
      End If

      m_imax = Value
      CtrImposta()
    End Set
  End Property

  Private Property PassoAttuale() As Integer Implements MideVan.IMsgUltimazione.PassoAttuale
    Get
      ' With the default range 0..100, an m_i of 105 reads as 100 and -3 reads as 0. Because m_i
      ' keeps the overshoot, a later Avanza(-10) from 105 reads as 95.
      If m_i < m_imin Then
        Return m_imin
      End If

      If m_i > m_imax Then
        Return m_imax
      End If

      Return m_i
    End Get
    Set(ByVal Value As Integer)
      m_i = Value
      CtrNumPassi()
    End Set
  End Property

End Class
