Imports System.Net

''' <summary>
''' An FTP session with HQ's server through the framework's FTP client (FtpWebRequest). The host
''' may carry a port ("127.0.0.1:2121").
''' </summary>
Public Class FitsFTP

    Private mHost, mDir As String
    Private mLogin As NetworkCredential

    Public Sub New(ByVal pvHost As String, ByVal pvUser As String, ByVal pvPassword As String,
                   ByVal pvOption1 As String, ByVal pvOption2 As String)
        mHost = pvHost
        mLogin = New NetworkCredential(pvUser, pvPassword)
        mDir = ""
    End Sub

    Private Function Address(ByVal pvFile As String) As String
        Return "ftp://" & mHost & "/" & If(mDir = "", "", mDir & "/") & pvFile
    End Function

    ''' <summary>Logs in; a refused login or an unreachable server raises the error.</summary>
    Public Sub Open()
        Dim rq = CType(WebRequest.Create(Address("")), FtpWebRequest)
        rq.Method = WebRequestMethods.Ftp.PrintWorkingDirectory
        rq.Credentials = mLogin
        rq.KeepAlive = False
        rq.GetResponse().Close()
    End Sub

    ''' <summary>Sets the remote folder of the files sent and fetched.</summary>
    Public Sub ChDir(ByVal pvDir As String)
        mDir = pvDir.Trim("/"c)
    End Sub

    ''' <summary>Uploads a file; False, with the reason in pvMsg, when it fails.</summary>
    Public Function PutFile(ByVal pvLocal As String, ByVal pvRemote As String, ByRef pvMsg As String) As Boolean
        Return Transfer(Sub(wc) wc.UploadFile(Address(pvRemote), pvLocal), pvMsg)
    End Function

    ''' <summary>Downloads a file; False, with the reason in pvMsg, when it fails.</summary>
    Public Function GetFile(ByVal pvRemote As String, ByVal pvLocal As String, ByRef pvMsg As String) As Boolean
        Return Transfer(Sub(wc) wc.DownloadFile(Address(pvRemote), pvLocal), pvMsg)
    End Function

    Private Function Transfer(ByVal pvWork As Action(Of WebClient), ByRef pvMsg As String) As Boolean
        Try
            Using wc As New WebClient With {.Credentials = mLogin}
                pvWork(wc)
            End Using
            Return True
        Catch ex As Exception
            pvMsg = ex.Message
            Return False
        End Try
    End Function

    Public Sub Close()
    End Sub

End Class
