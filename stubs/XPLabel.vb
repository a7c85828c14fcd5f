' Stand-in for SteepValley.Windows.Forms.XPLabel, a third-party label control that no registry here serves: a plain Label.
Namespace Global.SteepValley.Windows.Forms
    Public Class XPLabel
        Inherits Label
    End Class
End Namespace
