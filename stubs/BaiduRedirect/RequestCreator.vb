' Stand-in plumbing for Baidu's speech service, which this machine cannot reach: named in a
' program's .config under system.net/webRequestModules for Baidu's hosts, it sends each of their
' requests to the stand-in server whose address the appSettings key baidu_redirect gives.
Imports System.Configuration
Imports System.Net

Public Class RequestCreator
    Implements IWebRequestCreate

    Public Function Create(uri As Uri) As WebRequest Implements IWebRequestCreate.Create
        Return WebRequest.Create(ConfigurationManager.AppSettings("baidu_redirect").TrimEnd("/"c) & uri.PathAndQuery)
    End Function
End Class
