' Stand-in for the hospital's sign-in, which is not part of this program: it puts the signed-in
' user's session values that the page reads (UserCode, HoCode) from the demo user in web.config's
' appSettings, and HospitalTime, the hospital's current time, into every page's session.
Imports System.Configuration
Imports System.Web

Public Class HospitalSignIn
    Implements IHttpModule

    Public Sub Init(ByVal Application As HttpApplication) Implements IHttpModule.Init
        AddHandler Application.PostAcquireRequestState, AddressOf SignIn
    End Sub

    Private Sub SignIn(ByVal Sender As Object, ByVal e As EventArgs)
        Dim session As SessionState.HttpSessionState = CType(Sender, HttpApplication).Context.Session
        If session Is Nothing Then Return
        session("UserCode") = ConfigurationManager.AppSettings("DemoUserCode")
        session("HoCode") = ConfigurationManager.AppSettings("DemoHoCode")
        session("HospitalTime") = DateTime.Now.ToString("dd/MM/yyyy hh:mm:ss tt")
    End Sub

    Public Sub Dispose() Implements IHttpModule.Dispose
    End Sub

End Class
