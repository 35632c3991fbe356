Public Class ScreenProps
End Class
