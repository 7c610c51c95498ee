Imports System.Net

''' <summary>
''' An FTP session with HQ's server through the framework's FtpWebRequest. The host may carry a
''' port ("127.0.0.1:2121").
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

    Private Function Request(ByVal pvFile As String, ByVal pvMethod As String) As FtpWebRequest
        Dim rq = CType(WebRequest.Create("ftp://" & mHost & "/" & If(mDir = "", "", mDir & "/") & pvFile), FtpWebRequest)
        rq.Method = pvMethod
        rq.Credentials = mLogin
        rq.UsePassive = True
        rq.KeepAlive = False
        Return rq
    End Function

    ''' <summary>Logs in; a refused login or an unreachable server raises the error.</summary>
    Public Sub Open()
        Request("", WebRequestMethods.Ftp.PrintWorkingDirectory).GetResponse().Close()
    End Sub

    ''' <summary>Sets the remote folder of the files sent and fetched.</summary>
    Public Sub ChDir(ByVal pvDir As String)
        mDir = pvDir.Trim("/"c)
    End Sub

    ''' <summary>Uploads a file; False, with the reason in pvMsg, when it fails.</summary>
    Public Function PutFile(ByVal pvLocal As String, ByVal pvRemote As String, ByRef pvMsg As String) As Boolean
        Try
            Dim rq = Request(pvRemote, WebRequestMethods.Ftp.UploadFile)
            Dim data = IO.File.ReadAllBytes(pvLocal)
            Using s = rq.GetRequestStream()
                s.Write(data, 0, data.Length)
            End Using
            rq.GetResponse().Close()
            Return True
        Catch ex As Exception
            pvMsg = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>Downloads a file; False, with the reason in pvMsg, when it fails.</summary>
    Public Function GetFile(ByVal pvRemote As String, ByVal pvLocal As String, ByRef pvMsg As String) As Boolean
        Try
            Using rs = Request(pvRemote, WebRequestMethods.Ftp.DownloadFile).GetResponse(), fs = IO.File.Create(pvLocal)
                rs.GetResponseStream().CopyTo(fs)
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
