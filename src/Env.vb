''' <summary>
''' Configures the base environment with the ASPIC folder name, sends the error log to its log path
''' with file output enabled, and logs every level.
''' </summary>
Public Class Env

    Inherits DotEsl.Core.Environment.AppEnv2

    Public Sub New()

        MyBase.New(
            "ASPIC",     'アプリケーション固有のフォルダ名を指定
            False,    '会社単位のフォルダにするときはTrue
            USER_PATH_TYPE.UILD_Local)  '作成場所を指定する
        'AppData

        DotEsl.Core.ELog.LogPath = logPath_
        DotEsl.Core.ELog.IsWriteToFile = True

    End Sub

    Protected Overrides Function getLogLevel() As DotEsl.Core.LOG_LEVEL

        Return DotEsl.Core.LOG_LEVEL.ALL

    End Function

End Class
