''' <summary>
''' Shares module-wide update settings with fixed defaults, and declares a class whose completion
''' event carries a message and a tooltip icon.
''' </summary>
Public Module modMain
    Public UrlUpdate As String = ""
    Public webUrl As String = "http://updates.example/"
    Public UpdateManifest As String = "Compare_Manifest.txt"
    Public Updating As Boolean = False
End Module


Public Class clsUpdate
    Public Event ThreadComplete As ThreadCompleteEventHandler
    Public Delegate Sub ThreadCompleteEventHandler(ByVal msg As String, icono As ToolTipIcon)

End Class
