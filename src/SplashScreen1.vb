''' <summary>
''' A sealed class whose body here declares no members of its own.
''' </summary>
Public NotInheritable Class SplashScreen1

End Class
