Imports System.Globalization
Imports System.IO
Imports System.Web.Hosting
Imports System.Web.UI

''' <summary>
''' Shared helpers of the pages: invariant date text, scripts run in the browser and the site's
''' error log.
''' </summary>
Public Class GenFunction

    Public Function GetDateString(ByVal value As Date, ByVal format As String) As String
        Return value.ToString(format, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>True, with the date in result, only when the text is exactly in the format.</summary>
    Public Function ConvertToDate(ByVal text As String, ByRef result As Date, ByVal format As String) As Boolean
        Return Date.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, result)
    End Function

    ''' <summary>
    ''' Runs the script in the browser once the response, a partial postback's included, has been
    ''' applied. When onDocumentReady is False the script runs as soon as it arrives.
    ''' </summary>
    Public Sub RunScript(ByVal page As Page, ByVal script As String, ByVal onDocumentReady As Boolean)
        ScriptManager.RegisterStartupScript(page, page.GetType(), script, script, True)
    End Sub

    ''' <summary>Appends an entry to App_Data/ErrorLog.txt, making the folder when missing.</summary>
    Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal detail1 As String, ByVal detail2 As String)
        Dim folder As String = HostingEnvironment.MapPath("~/App_Data")
        Directory.CreateDirectory(folder)
        File.AppendAllText(Path.Combine(folder, "ErrorLog.txt"), Date.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & " " & message & Environment.NewLine & Convert.ToString(ex) & Environment.NewLine & detail1 & " " & detail2 & Environment.NewLine & Environment.NewLine)
    End Sub
End Class
