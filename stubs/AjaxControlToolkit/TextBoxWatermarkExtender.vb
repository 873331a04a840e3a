' Stand-in for AjaxControlToolkit, which no package registry serves: only the watermark extender
' that the login page uses. The target text box shows WatermarkText as its placeholder while it
' is empty.
Public Class TextBoxWatermarkExtender
    Inherits Control

    Public Property TargetControlID As String

    Public Property WatermarkText As String

    Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
        MyBase.OnPreRender(e)
        CType(NamingContainer.FindControl(TargetControlID), WebControl).Attributes("placeholder") = WatermarkText
    End Sub
End Class
