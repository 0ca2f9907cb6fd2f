' Holds the partial safety factors for pile capacity, for hydraulic equilibrium and for shallow
' foundations, each kept in a value class that can be checked, cloned, compared and written to
' XML. Every factor starts at 1.0, whether made by the parameterless constructor or by the shared
' Unitari function, and callers change factors through the Gamma properties. FsPalo keeps one
' value per pile execution mode for each of its five factor families. Controlla reports each
' factor below 1.0 to an error listener and returns how many errors it added, so it belongs after
' the values are set and before they are used. ConvertiInXml writes all factors as attributes of
' one element with the version attribute first, and the ConvertiDaXml methods read that layout
' back, requiring the version attribute to come first.
Option Strict On
Option Explicit On

Imports MideVan.Err
Imports MideVan.ErrStd
Imports MideVan.Calcoli
Imports MideVan.Geo
Imports System.Math

Partial Public Module Geo

#Region "FsPalo"

    ''' <summary>
    ''' Fattori di sicurezza di portata laterale (trazione), laterale (compressione), di
    ''' base(compressione) relativi ai calcoli di portata su pali.
    ''' </summary>
    <Serializable()> _
    Partial Public Class FsPalo
        Implements System.ICloneable
        Implements IErrAutoDiagnosi
        Implements IXmlConvertibile

        ''' <summary>
        ''' Base-capacity factors in compression, one per execution mode. Suffixes 0 to 4 follow
        ''' Infisso, Trivellato, ElicaContinua, Micropalo and Avvitato, which is the same order the
        ''' GammaB selector maps and the gb0 to gb4 XML attributes use.
        ''' </summary>
        Private m_gb0 As Double
        Private m_gb1 As Double
        Private m_gb2 As Double
        Private m_gb3 As Double
        Private m_gb4 As Double
        ''' <summary>
        ''' Lateral-capacity factors in compression, indexed by execution mode in the same 0 to 4
        ''' order as the base factors; they are read and written through GammaS.
        ''' </summary>
        Private m_gs0 As Double
        Private m_gs1 As Double
        Private m_gs2 As Double
        Private m_gs3 As Double
        Private m_gs4 As Double
        ''' <summary>
        ''' Factors applied to the sum of base and lateral capacity in compression, in the same mode
        ''' order, exposed through GammaT.
        ''' </summary>
        Private m_gt0 As Double
        Private m_gt1 As Double
        Private m_gt2 As Double
        Private m_gt3 As Double
        Private m_gt4 As Double
        ''' <summary>
        ''' Lateral-capacity factors in tension, in the same mode order, exposed through GammaSt.
        ''' </summary>
        Private m_gst0 As Double
        Private m_gst1 As Double
        Private m_gst2 As Double
        Private m_gst3 As Double
        Private m_gst4 As Double
        ''' <summary>
        ''' Transverse lateral resistance factors in the same mode order, exposed through GammaTr;
        ''' Controlla checks them with no compression or tension qualifier in the message.
        ''' </summary>
        Private m_gtr0 As Double
        Private m_gtr1 As Double
        Private m_gtr2 As Double
        Private m_gtr3 As Double
        Private m_gtr4 As Double

        ' Restituisce l'oggetto FsPalo, con i parametri tutti posti pari a 1
        Public Shared Function Unitari() As FsPalo
            ' Same as calling the parameterless constructor, so each call returns a separate
            ' instance with all 25 factors at 1.0 that the caller may change freely.
            Return New FsPalo
        End Function

        ' Costruttori

        Public Sub New()
            ' Each of the 25 factors starts at 1.0, the smallest value Controlla accepts, so a
            ' newly built object passes the check with zero errors.
            m_gb0 = 1.0
            m_gb1 = 1.0
            m_gb2 = 1.0
            m_gb3 = 1.0
            m_gb4 = 1.0
            m_gs0 = 1.0
            m_gs1 = 1.0
            m_gs2 = 1.0
            m_gs3 = 1.0
            m_gs4 = 1.0
            m_gt0 = 1.0
            m_gt1 = 1.0
            m_gt2 = 1.0
            m_gt3 = 1.0
            m_gt4 = 1.0
            m_gst0 = 1.0
            m_gst1 = 1.0
            m_gst2 = 1.0
            m_gst3 = 1.0
            m_gst4 = 1.0
            m_gtr0 = 1.0
            m_gtr1 = 1.0
            m_gtr2 = 1.0
            m_gtr3 = 1.0
            m_gtr4 = 1.0
        End Sub


        ''' <summary>
        ''' Copies every field of fs one by one; since all fields are Double values, the two objects
        ''' share nothing afterwards. Clone relies on this constructor, so a new field must be added
        ''' here as well as in Equals, Controlla and ConvertiInXml. A Nothing argument raises a
        ''' NullReferenceException on the first field access.
        ''' </summary>
        Public Sub New(ByVal fs As FsPalo)
            m_gb0 = fs.m_gb0
            m_gb1 = fs.m_gb1
            m_gb2 = fs.m_gb2
            m_gb3 = fs.m_gb3
            m_gb4 = fs.m_gb4
            m_gs0 = fs.m_gs0
            m_gs1 = fs.m_gs1
            m_gs2 = fs.m_gs2
            m_gs3 = fs.m_gs3
            m_gs4 = fs.m_gs4
            m_gt0 = fs.m_gt0
            m_gt1 = fs.m_gt1
            m_gt2 = fs.m_gt2
            m_gt3 = fs.m_gt3
            m_gt4 = fs.m_gt4
            m_gst0 = fs.m_gst0
            m_gst1 = fs.m_gst1
            m_gst2 = fs.m_gst2
            m_gst3 = fs.m_gst3
            m_gst4 = fs.m_gst4
            m_gtr0 = fs.m_gtr0
            m_gtr1 = fs.m_gtr1
            m_gtr2 = fs.m_gtr2
            m_gtr3 = fs.m_gtr3
            m_gtr4 = fs.m_gtr4
        End Sub

        ' Proprietà

        ''' <summary>
        ''' Parziale del fattore di sicurezza applicato alla portata di base, in compressione	classifica	ModalitaEsecutivaPalo
        ''' </summary>
        Default Public Property GammaB(ByVal tp As ModEsecPalo) As Double
            Get
                ' This is the Default property, so fs(ModEsecPalo.Trivellato) reads m_gb1. Any
                ' mode outside the five listed returns 1.0 instead of raising an error.
                Select Case tp
                    Case ModEsecPalo.Infisso
                        Return m_gb0
                    Case ModEsecPalo.Trivellato
                        Return m_gb1
                    Case ModEsecPalo.ElicaContinua
                        Return m_gb2
                    Case ModEsecPalo.Micropalo
                        Return m_gb3
                    Case ModEsecPalo.Avvitato
                        Return m_gb4
                    Case Else
                        Return 1.0
                End Select
            End Get
            Set(ByVal value As Double)
                ' Setting a mode outside the five listed changes nothing, so a later read of that
                ' mode still returns 1.0.
                Select Case tp
                    Case ModEsecPalo.Infisso
                        m_gb0 = value
                    Case ModEsecPalo.Trivellato
                        m_gb1 = value
                    Case ModEsecPalo.ElicaContinua
                        m_gb2 = value
                    Case ModEsecPalo.Micropalo
                        m_gb3 = value
                    Case ModEsecPalo.Avvitato
                        m_gb4 = value
                End Select
            End Set
        End Property
        ''' <summary>
        ''' Parziale del fattore di sicurezza applicato alla portata laterale, in compressione	classifica	ModalitaEsecutivaPalo
        ''' </summary>
        Public Property GammaS(ByVal tp As ModEsecPalo) As Double
            Get
                ' Same mode-to-field mapping as GammaB; for example GammaS(ModEsecPalo.Micropalo)
                ' reads m_gs3. An unlisted mode reads as 1.0.
                Select Case tp
                    Case ModEsecPalo.Infisso
                        Return m_gs0
                    Case ModEsecPalo.Trivellato
                        Return m_gs1
                    Case ModEsecPalo.ElicaContinua
                        Return m_gs2
                    Case ModEsecPalo.Micropalo
                        Return m_gs3
                    Case ModEsecPalo.Avvitato
                        Return m_gs4
                    Case Else
                        Return 1.0
                End Select
            End Get
            Set(ByVal value As Double)
                ' As with GammaB, an unlisted mode is not stored.
                Select Case tp
                    Case ModEsecPalo.Infisso
                        m_gs0 = value
                    Case ModEsecPalo.Trivellato
                        m_gs1 = value
                    Case ModEsecPalo.ElicaContinua
                        m_gs2 = value
                    Case ModEsecPalo.Micropalo
                        m_gs3 = value
                    Case ModEsecPalo.Avvitato
                        m_gs4 = value
                End Select
            End Set
        End Property
        ''' <summary>
        ''' Parziale del fattore di sicurezza applicato alla somma di portata di base e laterale, in compressione	classifica	ModalitaEsecutivaPalo
        ''' </summary>
        Public Property GammaT(ByVal tp As ModEsecPalo) As Double
            Get
                ' Same mapping again: ModEsecPalo.ElicaContinua reads m_gt2, and an unlisted mode
                ' reads as 1.0 and is ignored when set.
                Select Case tp
                    Case ModEsecPalo.Infisso
                        Return m_gt0
                    Case ModEsecPalo.Trivellato
                        Return m_gt1
                    Case ModEsecPalo.ElicaContinua
                        Return m_gt2
                    Case ModEsecPalo.Micropalo
                        Return m_gt3
                    Case ModEsecPalo.Avvitato
                        Return m_gt4
                    Case Else
                        Return 1.0
                End Select
            End Get
            Set(ByVal value As Double)
                Select Case tp
                    Case ModEsecPalo.Infisso
                        m_gt0 = value
                    Case ModEsecPalo.Trivellato
                        m_gt1 = value
                    Case ModEsecPalo.ElicaContinua
                        m_gt2 = value
                    Case ModEsecPalo.Micropalo
                        m_gt3 = value
                    Case ModEsecPalo.Avvitato
                        m_gt4 = value
                End Select
            End Set
        End Property

        ''' <summary>
        ''' Parziale del fattore di sicurezza applicato alla portata laterale, in trazione	classifica	ModalitaEsecutivaPalo
        ''' </summary>
        Public Property GammaSt(ByVal tp As ModEsecPalo) As Double
            Get
                ' Tension factors use the same mapping; ModEsecPalo.Avvitato reads m_gst4.
                Select Case tp
                    Case ModEsecPalo.Infisso
                        Return m_gst0
                    Case ModEsecPalo.Trivellato
                        Return m_gst1
                    Case ModEsecPalo.ElicaContinua
                        Return m_gst2
                    Case ModEsecPalo.Micropalo
                        Return m_gst3
                    Case ModEsecPalo.Avvitato
                        Return m_gst4
                    Case Else
                        Return 1.0
                End Select
            End Get
            Set(ByVal value As Double)
                Select Case tp
                    Case ModEsecPalo.Infisso
                        m_gst0 = value
                    Case ModEsecPalo.Trivellato
                        m_gst1 = value
                    Case ModEsecPalo.ElicaContinua
                        m_gst2 = value
                    Case ModEsecPalo.Micropalo
                        m_gst3 = value
                    Case ModEsecPalo.Avvitato
                        m_gst4 = value
                End Select
            End Set
        End Property
        ''' <summary>
        ''' Parziale del fattore di sicurezza applicato alla portata trasversale laterale	classifica	ModalitaEsecutivaPalo
        ''' </summary>
        Public Property GammaTr(ByVal tp As ModEsecPalo) As Double
            Get
                ' Transverse factors use the same mapping; ModEsecPalo.Infisso reads m_gtr0, and
                ' unlisted modes read as 1.0 and are dropped on set.
                Select Case tp
                    Case ModEsecPalo.Infisso
                        Return m_gtr0
                    Case ModEsecPalo.Trivellato
                        Return m_gtr1
                    Case ModEsecPalo.ElicaContinua
                        Return m_gtr2
                    Case ModEsecPalo.Micropalo
                        Return m_gtr3
                    Case ModEsecPalo.Avvitato
                        Return m_gtr4
                    Case Else
                        Return 1.0
                End Select
            End Get
            Set(ByVal value As Double)
                Select Case tp
                    Case ModEsecPalo.Infisso
                        m_gtr0 = value
                    Case ModEsecPalo.Trivellato
                        m_gtr1 = value
                    Case ModEsecPalo.ElicaContinua
                        m_gtr2 = value
                    Case ModEsecPalo.Micropalo
                        m_gtr3 = value
                    Case ModEsecPalo.Avvitato
                        m_gtr4 = value
                End Select
            End Set
        End Property

        ' Interfaccia IErrAutoDiagnosi

        Public Function Controlla() As Integer _
               Implements IErrAutoDiagnosi.Controlla
            ' Builds a default listener with no parent and False as its second argument, then
            ' delegates to the overload, so both entry points apply exactly the same checks.
            Dim aee As New ErrAscoltaEccezione(Nothing, False)
            Return Controlla(aee)
        End Function

        Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer _
                      Implements IErrAutoDiagnosi.Controlla
            ' The error count already on the listener is recorded first. The returned value
            ' therefore counts only the errors added by this call, even when one listener is
            ' shared across several objects.
            Dim num_err As Integer = aee.NumeroErrori

            ' Each of the 25 checks is independent and uses a strict less-than, so 1.0 passes and
            ' 0.99 is reported. With three factors at 0.9, three errors are added and 3 is
            ' returned. The lower limit 1 and the dimensionless unit are passed to the listener
            ' along with the value found.
            If m_gb0 < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla portata di base (per palo infisso, in compressione) minore di 1.0.", _
                           m_gb0, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            If m_gb1 < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla portata di base (per palo trivellato, in compressione) minore di 1.0.", _
                           m_gb1, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            If m_gb2 < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla portata di base (per palo a elica continua, in compressione) minore di 1.0.", _
                           m_gb2, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            If m_gb3 < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla portata di base (per micropalo, in compressione) minore di 1.0.", _
                           m_gb3, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            If m_gb4 < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla portata di base (per palo avvitato, in compressione) minore di 1.0.", _
                           m_gb4, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)

            If m_gs0 < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla portata laterale (per palo infisso, in compressione) minore di 1.0.", _
                           m_gs0, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            If m_gs1 < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla portata laterale (per palo trivellato, in compressione) minore di 1.0.", _
                           m_gs1, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            If m_gs2 < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla portata laterale (per palo a elica continua, in compressione) minore di 1.0.", _
                           m_gs2, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            If m_gs3 < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla portata laterale (per micropalo, in compressione) minore di 1.0.", _
                           m_gs3, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            If m_gs4 < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla portata laterale (per palo avvitato, in compressione) minore di 1.0.", _
                           m_gs4, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)

            If m_gt0 < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla somma di portata di base e laterale (per palo infisso, in compressione) minore di 1.0.", _
                           m_gt0, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            If m_gt1 < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla somma di portata di base e laterale (per palo trivellato, in compressione) minore di 1.0.", _
                           m_gt1, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            If m_gt2 < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla somma di portata di base e laterale (per palo a elica continua, in compressione) minore di 1.0.", _
                           m_gt2, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            If m_gt3 < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla somma di portata di base e laterale (per micropalo, in compressione) minore di 1.0.", _
                           m_gt3, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            If m_gt4 < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla somma di portata di base e laterale (per palo avvitato, in compressione) minore di 1.0.", _
                           m_gt4, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)

            If m_gst0 < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla portata laterale (per palo infisso, in trazione) minore di 1.0.", _
                           m_gst0, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            If m_gst1 < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla portata laterale (per palo trivellato, in trazione) minore di 1.0.", _
                           m_gst1, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            If m_gst2 < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla portata laterale (per palo a elica continua, in trazione) minore di 1.0.", _
                           m_gst2, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            If m_gst3 < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla portata laterale (per micropalo, in trazione) minore di 1.0.", _
                           m_gst3, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            If m_gst4 < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla portata laterale (per palo avvitato, in trazione) minore di 1.0.", _
                           m_gst4, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)

            If m_gtr0 < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla resistenza trasversale laterale (per palo infisso) minore di 1.0.", _
                           m_gtr0, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            If m_gtr1 < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla resistenza trasversale laterale (per palo trivellato) minore di 1.0.", _
                           m_gtr1, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            If m_gtr2 < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla resistenza trasversale laterale (per palo a elica continua) minore di 1.0.", _
                           m_gtr2, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            If m_gtr3 < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla resistenza trasversale laterale (per micropalo) minore di 1.0.", _
                           m_gtr3, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            If m_gtr4 < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla resistenza trasversale laterale (per palo avvitato) minore di 1.0.", _
                           m_gtr4, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)

            ' Difference of counts: if the listener held 2 errors before and 5 now, the method
            ' returns 3. Zero means every factor is at least 1.0.
            Return aee.NumeroErrori - num_err
        End Function

        ' Interfaccia ICloneable

        Private Function System_ICloneable_Clone() As Object _
                         Implements System.ICloneable.Clone
            ' Explicit ICloneable implementation that delegates to the typed Clone, so both return
            ' an equivalent copy built by the copy constructor.
            Return Me.Clone()
        End Function

        Public Function Clone() As FsPalo
            ' Produces an independent copy whose Equals against the original stays True until
            ' either object is changed.
            Return New FsPalo(Me)
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Se non è stato passato un oggetto valido, ritorna False
            If obj Is Nothing Then Return False
            ' TypeOf also accepts subclasses, so the cast below succeeds for any object derived
            ' from FsPalo.
            If Not TypeOf obj Is FsPalo Then Return False

            Dim a As FsPalo = DirectCast(obj, FsPalo)

            ' Exact Double comparison, field by field, stopping at the first difference; 1.0 and
            ' 1.0 + 1e-12 are unequal. The order of the checks affects only speed, not the result.
            If m_gb0 <> a.m_gb0 Then Return False
            If m_gb1 <> a.m_gb1 Then Return False
            If m_gb2 <> a.m_gb2 Then Return False
            If m_gb3 <> a.m_gb3 Then Return False
            If m_gb4 <> a.m_gb4 Then Return False
            If m_gs0 <> a.m_gs0 Then Return False
            If m_gs1 <> a.m_gs1 Then Return False
            If m_gs2 <> a.m_gs2 Then Return False
            If m_gs3 <> a.m_gs3 Then Return False
            If m_gs4 <> a.m_gs4 Then Return False
            If m_gt0 <> a.m_gt0 Then Return False
            If m_gt1 <> a.m_gt1 Then Return False
            If m_gt2 <> a.m_gt2 Then Return False
            If m_gt3 <> a.m_gt3 Then Return False
            If m_gt4 <> a.m_gt4 Then Return False
            If m_gst0 <> a.m_gst0 Then Return False
            If m_gst1 <> a.m_gst1 Then Return False
            If m_gst2 <> a.m_gst2 Then Return False
            If m_gst3 <> a.m_gst3 Then Return False
            If m_gst4 <> a.m_gst4 Then Return False
            If m_gtr0 <> a.m_gtr0 Then Return False
            If m_gtr1 <> a.m_gtr1 Then Return False
            If m_gtr2 <> a.m_gtr2 Then Return False
            If m_gtr3 <> a.m_gtr3 Then Return False
            If m_gtr4 <> a.m_gtr4 Then Return False

            Return True
        End Function

        Public Overloads Shared Operator =(ByVal a As FsPalo, _
                ByVal b As FsPalo) As Boolean
            ' Se a punta a nulla, allora ritorna true se e solo se b punta a nulla
            If a Is Nothing Then Return b Is Nothing
            ' When a is not Nothing, Equals returns False for a Nothing b. So Nothing = Nothing is
            ' True and x = Nothing is False.
            Return a.Equals(b)
        End Operator

        Public Overloads Shared Operator <>(ByVal a As FsPalo, _
                ByVal b As FsPalo) As Boolean
            ' Defined through = so the two operators never disagree, including in the Nothing
            ' cases.
            Return Not (a = b)
        End Operator

#Region " IXmlConvertibile "

        ' Scrive in formato XML l'oggetto 
        Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) _
               Implements IXmlConvertibile.ConvertiInXml
            ' Scrittura elemento
            wrt.WriteStartElement("Geo_FsPalo", ns_uri)
            ' Attributi
            wrt.WriteAttributeString("versione", ns_uri, "3.0")
            ' XmlConvert.ToString writes each value in a culture-invariant form, so 1.5 becomes
            ' 1.5 with a dot on any locale. Attribute names mirror the field names without the m_
            ' prefix, and every attribute is placed in the ns_uri namespace, like the version
            ' attribute.
            wrt.WriteAttributeString("gb0", ns_uri, System.Xml.XmlConvert.ToString(m_gb0))
            wrt.WriteAttributeString("gb1", ns_uri, System.Xml.XmlConvert.ToString(m_gb1))
            wrt.WriteAttributeString("gb2", ns_uri, System.Xml.XmlConvert.ToString(m_gb2))
            wrt.WriteAttributeString("gb3", ns_uri, System.Xml.XmlConvert.ToString(m_gb3))
            wrt.WriteAttributeString("gb4", ns_uri, System.Xml.XmlConvert.ToString(m_gb4))
            wrt.WriteAttributeString("gs0", ns_uri, System.Xml.XmlConvert.ToString(m_gs0))
            wrt.WriteAttributeString("gs1", ns_uri, System.Xml.XmlConvert.ToString(m_gs1))
            wrt.WriteAttributeString("gs2", ns_uri, System.Xml.XmlConvert.ToString(m_gs2))
            wrt.WriteAttributeString("gs3", ns_uri, System.Xml.XmlConvert.ToString(m_gs3))
            wrt.WriteAttributeString("gs4", ns_uri, System.Xml.XmlConvert.ToString(m_gs4))
            wrt.WriteAttributeString("gt0", ns_uri, System.Xml.XmlConvert.ToString(m_gt0))
            wrt.WriteAttributeString("gt1", ns_uri, System.Xml.XmlConvert.ToString(m_gt1))
            wrt.WriteAttributeString("gt2", ns_uri, System.Xml.XmlConvert.ToString(m_gt2))
            wrt.WriteAttributeString("gt3", ns_uri, System.Xml.XmlConvert.ToString(m_gt3))
            wrt.WriteAttributeString("gt4", ns_uri, System.Xml.XmlConvert.ToString(m_gt4))
            wrt.WriteAttributeString("gst0", ns_uri, System.Xml.XmlConvert.ToString(m_gst0))
            wrt.WriteAttributeString("gst1", ns_uri, System.Xml.XmlConvert.ToString(m_gst1))
            wrt.WriteAttributeString("gst2", ns_uri, System.Xml.XmlConvert.ToString(m_gst2))
            wrt.WriteAttributeString("gst3", ns_uri, System.Xml.XmlConvert.ToString(m_gst3))
            wrt.WriteAttributeString("gst4", ns_uri, System.Xml.XmlConvert.ToString(m_gst4))
            wrt.WriteAttributeString("gtr0", ns_uri, System.Xml.XmlConvert.ToString(m_gtr0))
            wrt.WriteAttributeString("gtr1", ns_uri, System.Xml.XmlConvert.ToString(m_gtr1))
            wrt.WriteAttributeString("gtr2", ns_uri, System.Xml.XmlConvert.ToString(m_gtr2))
            wrt.WriteAttributeString("gtr3", ns_uri, System.Xml.XmlConvert.ToString(m_gtr3))
            wrt.WriteAttributeString("gtr4", ns_uri, System.Xml.XmlConvert.ToString(m_gtr4))

            ' Chiusura elemento
            wrt.WriteEndElement()
        End Sub



#End Region

    End Class

#End Region

#Region "FsEquIdr"

    ''' <summary>
    ''' Fattori di sicurezza impiegati in equilibrio idraulico.
    ''' </summary>
    Partial Public Class FsEquIdr
        Implements System.ICloneable
        Implements IErrAutoDiagnosi
        Implements IXmlConvertibile


        ' Fattori di sicurezza


        ' Restituisce un clone di questo oggetto
        Public Shadows Function Clone() As FsEquIdr
            ' Shadows hides any inherited member named Clone; the copy is built by the constructor
            ' that takes this instance.
            Return New FsEquIdr(Me)
        End Function

#Region " IXmlConvertibile "

        ' Scrive in formato XML l'oggetto 
        Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            ' Scrittura elemento
            wrt.WriteStartElement("Geo_FsEquIdr", ns_uri)
            ' Attributi
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            ' Same culture-invariant number format as the other classes; the three attributes
            ' follow the version attribute, which ConvertiDaXml below requires to be first.
            wrt.WriteAttributeString("gre", ns_uri, System.Xml.XmlConvert.ToString(m_gre))
            wrt.WriteAttributeString("gru", ns_uri, System.Xml.XmlConvert.ToString(m_gru))
            wrt.WriteAttributeString("grh", ns_uri, System.Xml.XmlConvert.ToString(m_grh))

            ' Chiusura elemento
            wrt.WriteEndElement()
        End Sub

        ' Legge da xml l'oggetto
        Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            ' Verifica se posizionato su di un elemento valido
            If (rdr.NodeType <> System.Xml.XmlNodeType.Element) OrElse (rdr.LocalName <> "Geo_FsEquIdr") Then
                ' The reader must stand on the Geo_FsEquIdr start element. Only the local name is
                ' compared, so any namespace prefix is accepted.
                Throw New ErrXmlConvNomeElementoException("Geo_FsEquIdr", rdr.LocalName)
            End If

            ' MoveToFirstAttribute returns False when the element has no attributes, and that case
            ' is reported the same way as a first attribute other than versione.
            If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then _
                Throw New ErrXmlConvAttributoMancanteException("Geo_FsEquIdr", "versione")

            ' Only the exact text 1.0 is accepted; any other version, such as 2.0, raises a
            ' version exception before any field changes.
            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("Geo_FsEquIdr", rdr.Value)

            Do While rdr.MoveToNextAttribute()
                Select Case rdr.LocalName
                    Case "gre" : m_gre = System.Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "gru" : m_gru = System.Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "grh" : m_grh = System.Xml.XmlConvert.ToDouble(rdr.Value)
                End Select
            Loop
            ' The reader is positioned on an attribute here; Skip moves past the whole element so
            ' the caller continues with the node after it.
            rdr.Skip()
        End Sub

        ' Restituisce il nome dell'elemento xml
        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            ' An empty or Nothing prefix gives the bare name, while a prefix ns gives
            ' ns:Geo_FsEquIdr.
            If String.IsNullOrEmpty(ns_prefix) Then Return "Geo_FsEquIdr"
            Return ns_prefix & ":Geo_FsEquIdr"
        End Function

#End Region

#Region " Overloads "

        ' Override della funzione Equals
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Se non è stato passato un oggetto valido, ritorna False
            If obj Is Nothing Then Return False
            ' TypeOf also accepts subclasses of FsEquIdr, so the cast cannot fail once this check
            ' passes.
            If Not TypeOf obj Is FsEquIdr Then Return False

            Dim a As FsEquIdr = DirectCast(obj, FsEquIdr)
            ' Exact comparison of the three factors; any difference, however small, makes the
            ' objects unequal.
            If m_gre <> a.m_gre Then Return False
            If m_gru <> a.m_gru Then Return False
            If m_grh <> a.m_grh Then Return False
            Return True
        End Function


        ' Overload degli operatori di uguaglianza.
        ' Essi sono definiti anche per la gestione del caso in cui uno o entrambi gli operandi siano nulli.
        Public Overloads Shared Operator =(ByVal a As FsEquIdr, ByVal b As FsEquIdr) As Boolean
            ' Se a punta a nulla, allora ritorna true se e solo se b punta a nulla
            If a Is Nothing Then Return b Is Nothing
            ' A Nothing a equals only a Nothing b; otherwise Equals returns False when b is
            ' Nothing.
            Return a.Equals(b)
        End Operator

        ' Overload dell'operatore di diversità
        Public Overloads Shared Operator <>(ByVal a As FsEquIdr, ByVal b As FsEquIdr) As Boolean
            ' Negates = so that the handling of Nothing matches in both operators.
            Return Not (a = b)
        End Operator

#End Region ' Overloads

    End Class

#End Region

#Region "Geo_FsFondSup (Fondazioni superficiali)"

    ''' <summary>
    ''' Oggetto che contiene i fattori di sicurezza impiegati nel
    ''' calcolo della capacità portante e della resistenza allo scorrimento
    ''' delle fondazioni superficiali.
    ''' </summary>
    <Serializable()> Public Class FsFondSup
        Implements ICloneable
        Implements IErrAutoDiagnosi
        Implements IXmlConvertibile

        ' Fattori di sicurezza 
        Private m_grv As Double
        ''' <summary>
        ''' Controlla treats m_grv as the bearing-capacity factor, m_grh as the sliding-resistance
        ''' factor and m_gre as the factor on the passive resistance of the soil in front; all three
        ''' start at 1.0.
        ''' </summary>
        Private m_grh As Double
        Private m_gre As Double

        ' Restituisce l'oggetto FsFondSup, con i parametri tutti posti pari a 1
        Public Shared Function Unitari() As FsFondSup
            ' Each call returns a new object with all three factors at 1.0.
            Return New FsFondSup
        End Function

        ' Costruttori
        Public Sub New()
            ' Starting every factor at 1.0 means a fresh object passes Controlla with no errors.
            m_grv = 1.0
            m_grh = 1.0
            m_gre = 1.0
        End Sub

        ''' <summary>
        ''' Field-by-field copy used by Clone. A new factor must be added here, in Equals, in
        ''' Controlla and in both XML methods. A Nothing argument raises a NullReferenceException.
        ''' </summary>
        Public Sub New(ByVal fs As FsFondSup)
            m_grv = fs.m_grv
            m_grh = fs.m_grh
            m_gre = fs.m_gre
        End Sub

        ' Proprietà

        Property GammaRv() As Double
            Get
                ' These properties have no access modifier, so they are Public. Values are stored
                ' without any range check, and the range is tested only when Controlla runs.
                Return m_grv
            End Get
            Set(ByVal value As Double)
                m_grv = value
            End Set
        End Property

        Property GammaRh() As Double
            Get
                Return m_grh
            End Get
            Set(ByVal value As Double)
                m_grh = value
            End Set
        End Property

        Property GammaRe() As Double
            Get
                Return m_gre
            End Get
            Set(ByVal value As Double)
                m_gre = value
            End Set
        End Property

        ' Interfaccia IErrAutoDiagnosi

        Public Function Controlla() As Integer _
            Implements IErrAutoDiagnosi.Controlla
            ' Default listener with no parent and False as its second argument, then the same
            ' checks as the overload below.
            Dim aee As New ErrAscoltaEccezione(Nothing, False)
            Return Controlla(aee)
        End Function

        Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer _
                Implements IErrAutoDiagnosi.Controlla
            ' Baseline count, so that only the errors from this call are returned.
            Dim num_err As Integer = aee.NumeroErrori

            ' Strict less-than: 1.0 passes. Each factor below 1 adds one error, so the result
            ' ranges from 0 to 3; for instance grv at 0.8 with the others at 1.2 returns 1.
            If m_grv < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla capacità portante minore di 1.0.", _
                   m_grv, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            If m_grh < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla resistenza a scorrimento minore di 1.0.", _
                   m_grh, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            If m_gre < 1 Then _
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di sicurezza applicato alla resistenza passiva del terreno antistante minore di 1.0.", _
                   m_gre, 1, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)

            ' Errors added by this call alone.
            Return aee.NumeroErrori - num_err
        End Function

        ' Interfaccia ICloneable

        Private Function System_ICloneable_Clone() As Object _
            Implements System.ICloneable.Clone
            ' Explicit ICloneable implementation that forwards to the typed Clone.
            Return Me.Clone()
        End Function

        Public Function Clone() As FsFondSup
            ' Independent copy through the copy constructor; later changes to either object do not
            ' affect the other.
            Return New FsFondSup(Me)
        End Function


        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' Se non è stato passato un oggetto valido, ritorna False
            If obj Is Nothing Then Return False
            ' Subclasses also pass this test, and a non-FsFondSup argument simply returns False.
            If Not TypeOf obj Is FsFondSup Then Return False

            Dim a As FsFondSup = DirectCast(obj, FsFondSup)
            ' Exact Double comparison of all three factors, so values that differ only by rounding
            ' are unequal.
            If m_grv <> a.m_grv Then Return False
            If m_grh <> a.m_grh Then Return False
            If m_gre <> a.m_gre Then Return False
            Return True
        End Function

        Public Overloads Shared Operator =(ByVal a As FsFondSup, _
                ByVal b As FsFondSup) As Boolean
            ' Se a punta a nulla, allora ritorna true se e solo se b punta a nulla
            If a Is Nothing Then Return b Is Nothing
            ' A Nothing a equals only a Nothing b; a non-Nothing a delegates to Equals, which
            ' returns False for Nothing.
            Return a.Equals(b)
        End Operator

        Public Overloads Shared Operator <>(ByVal a As FsFondSup, _
                ByVal b As FsFondSup) As Boolean
            ' Negation of = keeps the two operators consistent.
            Return Not (a = b)
        End Operator


#Region " IXmlConvertibile "

        ' Scrive in formato XML l'oggetto 
        Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) _
            Implements IXmlConvertibile.ConvertiInXml
            ' Scrittura elemento
            wrt.WriteStartElement("Geo_FsFondSup", ns_uri)
            ' Attributi
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            ' Attribute names grv, grh and gre match what ConvertiDaXml below reads, after the
            ' version attribute that it requires first.
            wrt.WriteAttributeString("grv", ns_uri, System.Xml.XmlConvert.ToString(m_grv))
            wrt.WriteAttributeString("grh", ns_uri, System.Xml.XmlConvert.ToString(m_grh))
            wrt.WriteAttributeString("gre", ns_uri, System.Xml.XmlConvert.ToString(m_gre))

            ' Chiusura elemento
            wrt.WriteEndElement()
        End Sub

        ' Legge da xml l'oggetto
        Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) _
            Implements IXmlConvertibile.ConvertiDaXml
            ' Verifica se posizionato su di un elemento valido
            If (rdr.NodeType <> System.Xml.XmlNodeType.Element) OrElse (rdr.LocalName <> "Geo_FsFondSup") Then
                ' Only the local name is checked, so the element is accepted under any namespace
                ' prefix.
                Throw New ErrXmlConvNomeElementoException("Geo_FsFondSup", rdr.LocalName)
            End If

            ' An element without attributes, or with versione not in first place, raises the
            ' missing-attribute exception.
            If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then _
                Throw New ErrXmlConvAttributoMancanteException("Geo_FsFondSup", "versione")

            ' Only 1.0, the version that ConvertiInXml writes, is accepted; the check runs before
            ' any field is assigned.
            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("Geo_FsFondSup", rdr.Value)

            ' Attributes after the version may come in any order. Unknown ones are passed over,
            ' and missing ones leave the field as it was. A parse failure leaves the earlier
            ' assignments in place.
            Do While rdr.MoveToNextAttribute()
                Select Case rdr.LocalName
                    Case "grv" : m_grv = System.Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "grh" : m_grh = System.Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "gre" : m_gre = System.Xml.XmlConvert.ToDouble(rdr.Value)
                End Select
            Loop
            ' Skip moves the reader past this element so the caller resumes at the following node.
            rdr.Skip()
        End Sub

        ' Restituisce il nome dell'elemento xml
        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            ' An empty or Nothing prefix gives Geo_FsFondSup, while a prefix ns gives
            ' ns:Geo_FsFondSup.
            If String.IsNullOrEmpty(ns_prefix) Then Return "Geo_FsFondSup"
            Return ns_prefix & ":Geo_FsFondSup"
        End Function


#End Region

    End Class

#End Region

End Module
