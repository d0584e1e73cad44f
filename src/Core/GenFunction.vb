Imports System.Globalization
Imports System.IO
Imports System.Web
Imports System.Web.UI

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>The helpers the pages share: session check, dates, client scripts and the log file.</summary>
    Public Class GenFunction

        ''' <summary>Sends a request without a signed-in user to the sign-in page, which returns here.</summary>
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If String.IsNullOrEmpty(CStr(context.Session("UserCode"))) Then
                context.Response.Redirect("~/Login.aspx?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl), True)
            End If
        End Sub

        Public Function GetDateString(ByVal value As Date, ByVal format As String) As String
            Return value.ToString(format, CultureInfo.InvariantCulture)
        End Function

        Public Function ConvertToDate(ByVal text As String, ByRef result As Date, ByVal format As String) As Boolean
            Return Date.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, result)
        End Function

        ''' <summary>
        ''' Registers the script through the ScriptManager, so that it also runs after a partial postback:
        ''' as a startup script when startup is True, else as a client script block. Each call gets its
        ''' own key, so every call runs once, in call order.
        ''' </summary>
        Public Sub RunScript(ByVal page As Page, ByVal script As String, ByVal startup As Boolean)
            Dim key As String = Guid.NewGuid().ToString("N")
            If startup Then
                ScriptManager.RegisterStartupScript(page, page.GetType(), key, script, True)
            Else
                ScriptManager.RegisterClientScriptBlock(page, page.GetType(), key, script, True)
            End If
        End Sub

        ''' <summary>Appends one entry to App_Data/Log.txt of the site; never throws.</summary>
        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal detail1 As String, ByVal detail2 As String)
            Try
                Dim folder As String = HttpContext.Current.Server.MapPath("~/App_Data")
                Directory.CreateDirectory(folder)
                Dim entry As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & " " & message & Environment.NewLine
                If ex IsNot Nothing Then entry &= ex.ToString() & Environment.NewLine
                If Not String.IsNullOrEmpty(detail1) Then entry &= detail1 & Environment.NewLine
                If Not String.IsNullOrEmpty(detail2) Then entry &= detail2 & Environment.NewLine
                File.AppendAllText(Path.Combine(folder, "Log.txt"), entry)
            Catch
            End Try
        End Sub
    End Class
End Namespace
