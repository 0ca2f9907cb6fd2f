' Defines one assembly-wide constant holding the current release identifier as text.
Imports IS_Norme
Imports IS_XNA

Imports Microsoft.Xna.Framework.Graphics
Imports d_window = System.Drawing.Color
Imports cambio_misura = System.Object
Imports Microsoft.Xna.Framework
Imports System.Math
Imports bestro3DNamespace
Imports IS_Risorse.FileXML
Imports IS_Tpallet0.My.Resources
Imports IS_Risorse
Imports IS_Risorse.varGlo

Namespace varGlo
Module pino_cond


    ''' <summary>
    ''' A string rather than a number, so any comparison with it is textual; Friend limits it to
    ''' this assembly.
    ''' </summary>
    Friend Const RELEASE_CORRENTE As String = "19"

End Module
End Namespace
