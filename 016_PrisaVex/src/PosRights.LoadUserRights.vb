' Asynchronously fills user rights for the role in Code.role.
Imports System.Web
Imports BH.CIO.Smartcard.Data
Imports Newtonsoft.Json
Imports MPKCalendar
Imports MPKCalendar.DateUtils
Imports LanriDex

Partial Public Class PosRights
    Inherits MyFrmStyle

    Partial Friend NotInheritable Class kc
        ''' <summary>
        ''' Being Async Sub, it can return before loading finishes, and callers cannot await it.
        ''' </summary>
        Friend Async Sub LoadUserRights()
            Await Old_Program.login.FillUsrRightsAsync(Code.role)
        End Sub
    End Class
End Class
