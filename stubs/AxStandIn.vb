' Base of the stand-ins for the two ActiveX controls that can't be had here: a plain Control that
' designer code can set up (ISupportInitialize), with OcxState accepted and ignored.

Public MustInherit Class AxStandIn
    Inherits Control
    Implements System.ComponentModel.ISupportInitialize

    Public Property OcxState As AxHost.State

    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
    End Sub

End Class
