' The project's own resources (My.Resources): the sounds that the order screens play.
Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("ZALVERIA.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property Beep1() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Beep1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property One() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("One", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Two() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Two", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Three() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Three", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Four() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Four", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Five() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Five", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Six() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Six", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Seven() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Seven", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Eight() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Eight", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Nine() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Nine", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ten() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Ten", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Odd() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Odd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Even() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Even", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GoodScan() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("GoodScan", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KeyClick() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("KeyClick", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NotFound() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("NotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property QtyUpdated() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("QtyUpdated", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
