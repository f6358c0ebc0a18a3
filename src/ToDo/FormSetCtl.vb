Namespace todo
    ''' <summary>
    ''' The setup screen's choices, kept in the registry from one start to the next.
    ''' </summary>
    Public Class FormSetCtl
        Private rkc As New RegKeyCtl

        ''' <summary>True while the window's position and size are to be kept.</summary>
        Public Property CBPointSaveCheck() As Boolean
            Get
                Return rkc.ReadValue("CBPointSave") = "1"
            End Get
            Set(ByVal value As Boolean)
                rkc.WriteValue("CBPointSave", If(value, "1", "0"))
            End Set
        End Property
    End Class
End Namespace
