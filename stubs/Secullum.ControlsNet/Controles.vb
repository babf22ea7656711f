' Stand-in for the control library Secullum.ControlsNet, which is not served: plain subclasses
' of the Windows Forms controls that the designers place, with nothing added.
Namespace Secullum.ControlsNet

    Public Class secBOTAO
        Inherits System.Windows.Forms.Button
    End Class

    Public Class secFLATBOTAO
        Inherits System.Windows.Forms.Button
    End Class

    Public Class secCOMBOBOX
        Inherits System.Windows.Forms.ComboBox
    End Class

    Public Class secTEXT
        Inherits System.Windows.Forms.TextBox
    End Class

    Public Class secMASKED
        Inherits System.Windows.Forms.MaskedTextBox
    End Class

    Public Class secPANEL
        Inherits System.Windows.Forms.Panel
    End Class

End Namespace
