Namespace My.Resources
    ''' <summary>
    ''' The project's resources (My Project\Resources.resx): the order screen's sound cues.
    ''' </summary>
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("RENNOFEN.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property Break() As Global.System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Break")
            End Get
        End Property

        Friend ReadOnly Property Five() As Global.System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Five")
            End Get
        End Property

        Friend ReadOnly Property GoodScan() As Global.System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("GoodScan")
            End Get
        End Property

        Friend ReadOnly Property KeyClick() As Global.System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("KeyClick")
            End Get
        End Property

        Friend ReadOnly Property One() As Global.System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("One")
            End Get
        End Property

        Friend ReadOnly Property QtyUpdated() As Global.System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("QtyUpdated")
            End Get
        End Property
    End Module
End Namespace
