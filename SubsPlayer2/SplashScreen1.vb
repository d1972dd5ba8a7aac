''' <summary>
''' The splash screen that My.MyApplication shows at the first start of each day (when today
''' differs from My.Settings.CurDate); the application framework closes it once Form1 has loaded.
''' </summary>
Partial Public NotInheritable Class SplashScreen1

End Class
