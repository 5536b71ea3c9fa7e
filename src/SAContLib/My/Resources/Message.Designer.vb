Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Friend Class Message

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        Friend Sub New()
            MyBase.New()
        End Sub

        <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("NorviDex.Message", GetType(Message).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property IsEmpty() As String
            Get
                Return ResourceManager.GetString("IsEmpty", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IsNotNumeric() As String
            Get
                Return ResourceManager.GetString("IsNotNumeric", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IsLessMinVal() As String
            Get
                Return ResourceManager.GetString("IsLessMinVal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ExcessMaxVal() As String
            Get
                Return ResourceManager.GetString("ExcessMaxVal", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CheckVal1() As String
            Get
                Return ResourceManager.GetString("CheckVal1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CheckVal2() As String
            Get
                Return ResourceManager.GetString("CheckVal2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AddressEmpty() As String
            Get
                Return ResourceManager.GetString("AddressEmpty", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AddressInvalid() As String
            Get
                Return ResourceManager.GetString("AddressInvalid", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PortNoEmpty() As String
            Get
                Return ResourceManager.GetString("PortNoEmpty", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VendorEmpty() As String
            Get
                Return ResourceManager.GetString("VendorEmpty", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property VendorInvalid() As String
            Get
                Return ResourceManager.GetString("VendorInvalid", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProductEmpty() As String
            Get
                Return ResourceManager.GetString("ProductEmpty", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ProductInvalid() As String
            Get
                Return ResourceManager.GetString("ProductInvalid", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property SerialEmpty() As String
            Get
                Return ResourceManager.GetString("SerialEmpty", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InterfaceUnselected() As String
            Get
                Return ResourceManager.GetString("InterfaceUnselected", resourceCulture)
            End Get
        End Property

    End Class

End Namespace
