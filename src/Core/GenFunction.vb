Imports System.IO
Imports System.Web.Hosting
Imports System.Web.UI

Namespace Cylaza.Sysatro.CAS.Core
    ''' <summary>
    ''' Web-layer helpers: one appends error lines to a text log on disk, the other queues script to
    ''' run in the rendered page.
    ''' </summary>
    Public Class GenFunction
        ' Appends one line to App_Data/ErrorLog.txt.
        Public Sub AddToLogFile(ByVal sMessage As String, ByVal ex As Exception, ByVal sDetail1 As String, ByVal sDetail2 As String)
            ' ex is required, because ex.GetType() on Nothing throws before anything is written.
            ' The line holds the timestamp, the message, the exception's full type name and its
            ' message.
            Dim sLine As String = Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & sMessage & " | " & ex.GetType().FullName & ": " & ex.Message
            ' An empty detail is left out, so no empty separator appears.
            If sDetail1 <> "" Then sLine &= " | " & sDetail1
            If sDetail2 <> "" Then sLine &= " | " & sDetail2
            ' AppendAllText creates the file when it is absent. LogLines in tests/Site.vb counts
            ' these lines.
            File.AppendAllText(HostingEnvironment.MapPath("~/App_Data/ErrorLog.txt"), sLine & Environment.NewLine)
        End Sub

        ' Runs the script in the browser once the response (full or partial postback) arrives.
        Public Sub RunScript(ByVal objPage As Page, ByVal sScript As String, ByVal bFlag As Boolean)
            ' A fresh GUID key means a second call never replaces an earlier call's script. The
            ' final True makes ASP.NET wrap sScript in script tags.
            ScriptManager.RegisterStartupScript(objPage, objPage.GetType(), Guid.NewGuid().ToString(), sScript, True)
        End Sub
    End Class
End Namespace
