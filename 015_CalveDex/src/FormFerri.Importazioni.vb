Imports Microsoft.Win32
Imports Microsoft.VisualBasic.CallType
Imports MideVan.AppIniCtrl
Imports IS_Base
Imports IS_OmniaCondAppSrv
Imports IS_OmniaCondPres
Imports MideVan
Imports IS_OmniaCondFunz
Imports IS_CondUtil

Partial Public Class FormFerri
    Inherits System.Windows.Forms.Form

End Class
