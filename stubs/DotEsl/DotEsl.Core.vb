' DotEsl.Core の代替: 本物のライブラリは入手できないため、BatchASPM が呼ぶメンバだけを持つ。
' AppEnv2 がユーザー別のローカルフォルダとログファイルのパスを用意し、ELog がそこへ追記する。
Imports System.IO
Imports System.Reflection

Namespace DotEsl.Core

    Public Enum LOG_LEVEL
        ALL
    End Enum

    Public Class ELog

        Public Shared LogPath As String = ""
        Public Shared IsWriteToFile As Boolean = False

        ''' <summary>例外を日時付きでログファイルへ追記する</summary>
        Public Shared Sub [Error](ByVal ex As Exception, ByVal msg As String)
            If Not IsWriteToFile OrElse String.IsNullOrEmpty(LogPath) Then Return
            File.AppendAllText(LogPath, Date.Now.ToString("yyyy/MM/dd HH:mm:ss") & " [ERROR] " & msg & System.Environment.NewLine &
                                        ex.ToString() & System.Environment.NewLine)
        End Sub

    End Class

End Namespace

Namespace DotEsl.Core.Environment

    Public MustInherit Class AppEnv2

        Public Enum USER_PATH_TYPE
            UILD_Local
        End Enum

        Protected logPath_ As String

        ''' <param name="appName">アプリケーション固有のフォルダ名</param>
        ''' <param name="isCompany">会社名のフォルダの下に作るときは True</param>
        ''' <param name="pathType">作成場所 (UILD_Local: ユーザー別のローカルフォルダ)</param>
        Protected Sub New(ByVal appName As String, ByVal isCompany As Boolean, ByVal pathType As USER_PATH_TYPE)
            Dim folder As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData)
            If isCompany Then
                Dim company = CType(Attribute.GetCustomAttribute(Assembly.GetEntryAssembly(), GetType(AssemblyCompanyAttribute)), AssemblyCompanyAttribute)
                If company IsNot Nothing Then folder = Path.Combine(folder, company.Company)
            End If
            folder = Path.Combine(folder, appName)
            Directory.CreateDirectory(folder)
            logPath_ = Path.Combine(folder, appName & ".log")
        End Sub

        Protected Overridable Function getLogLevel() As LOG_LEVEL
            Return LOG_LEVEL.ALL
        End Function

    End Class

End Namespace
