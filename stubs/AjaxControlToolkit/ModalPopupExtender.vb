' Stand-in for AjaxControlToolkit.ModalPopupExtender (the package is not served here): it hides the
' popup control, shows it over the page when the target control is clicked, and hides it again when
' the popup is clicked.
Imports System.Web.UI

Namespace AjaxControlToolkit

    Public Class ModalPopupExtender
        Inherits Control

        Public Property TargetControlID As String

        Public Property PopupControlID As String

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            Dim target As Control = NamingContainer.FindControl(TargetControlID)
            Dim popup As Control = NamingContainer.FindControl(PopupControlID)
            writer.Write("<script type=""text/javascript"">(function(){" &
                "var t=document.getElementById('" & target.ClientID & "'),p=document.getElementById('" & popup.ClientID & "');" &
                "p.style.display='none';" &
                "t.onclick=function(){p.style.cssText='display:block;position:fixed;top:20%;left:25%;width:50%;background:#fff;border:1px solid #000;padding:1em';};" &
                "p.onclick=function(){p.style.display='none';};})();</script>")
        End Sub

    End Class

End Namespace
