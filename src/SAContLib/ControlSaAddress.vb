' A user control edits the connection settings of a ClassSaParameter: the interface (GPIB, LAN or
' USB) and its address string. Assigning SaCond copies the stored address into the input controls
' through SetCond. Reading SaCond validates the controls through GetCond and writes them back into
' that same parameter object. SaDef enables only the interface radio buttons whose flags the
' definition carries, and one CheckedChanged handler shows only the group box for the chosen
' interface.
Imports System.Net

Public Class ControlSaAddress
    Private SaDefine As ClassSaDefine
    Private SaParameter As ClassSaParameter

    Private Sub ControlSaAddress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' GPIB is the default; an interface already shown from SaCond stays chosen.
        If Not (RbLan.Checked OrElse RbUSB.Checked) Then RbGpib.Checked = True
    End Sub

    ''' <summary>
    ''' The getter and setter share the SaParameter field, so edits made in the controls land in the
    ''' object the caller passed in. The getter ignores GetCond's Boolean, so after a failed check
    ''' the returned object has an empty Addr.
    ''' </summary>
    Public Property SaCond() As ClassSaParameter
        Get
            If Not IsNothing(SaParameter) Then
                GetCond()

                Return SaParameter
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As ClassSaParameter)
            Me.SaParameter = value
            ' Controls are filled only for a non-null value; assigning Nothing leaves them as they
            ' were, and the getter then returns Nothing.
            If Not IsNothing(value) Then
                SaParameter.SaName = value.SaName
                SaParameter.InterfaceType = value.InterfaceType
                SaParameter.Addr = value.Addr
                SetCond()
            End If
        End Set
    End Property

    Public Property SaDef() As ClassSaDefine
        Get
            Return SaDefine
        End Get
        Set(ByVal value As ClassSaDefine)
            SaDefine = value

            ' Assigning Nothing leaves the radio buttons' Enabled states unchanged.
            If Not IsNothing(value) Then
                SetDefine()
            End If
        End Set
    End Property

    Private Sub SetCond()
        ' Any failing statement is skipped and the rest still runs. Examples are a GPIB address
        ' outside the numeric control's range or a USB address with fewer than five parts.
        On Error Resume Next
        If SaParameter.InterfaceType = "GPIB" Then
            Me.RbGpib.Checked = True
            Me.numGpibAddr.Value = SaParameter.Addr
        ElseIf SaParameter.InterfaceType = "LAN" Then
            Me.RbLan.Checked = True

            Dim lanAddrs() As String = SaParameter.Addr.Split(",")
            Me.TbLanAddr.Text = lanAddrs(0)

            If lanAddrs.Count = 1 Then
                Me.CbSocket.Checked = False
                Me.lblSocketPort.Enabled = False
                Me.TbSocketPort.Enabled = False
            Else
                Me.CbSocket.Checked = True
                Me.lblSocketPort.Enabled = True
                Me.TbSocketPort.Enabled = True
                Me.TbSocketPort.Text = lanAddrs(1)
            End If

        ElseIf SaParameter.InterfaceType = "USB" Then
            Me.RbUSB.Checked = True

            ' GetCond joins the USB fields with "::", so splitting on a single ":" leaves empty
            ' entries at indexes 1 and 3. For example, "0x0957::0x1234::MY01" gives 0x0957, 0x1234
            ' and MY01 at indexes 0, 2 and 4.
            Dim usbAddrs() As String = SaParameter.Addr.Split(":")
            Me.tbVenderID.Text = usbAddrs(0)
            Me.tbProductID.Text = usbAddrs(2)
            Me.tbSerialNo.Text = usbAddrs(4)
        End If
        Me.CbTermChar.Text = SaParameter.TermChar

        ' Called directly because setting a radio button that is already checked raises no
        ' CheckedChanged, which would leave the group boxes out of step.
        RbLan_CheckedChanged(New Object, New System.EventArgs)
    End Sub

    Private Function GetCond() As Boolean
        Dim errMessage As String = ""
        ' Addr is cleared first, so any validation failure leaves it empty. InterfaceType and
        ' TermChar are still updated.
        SaParameter.Addr = ""

        If Me.RbGpib.Checked Then
            SaParameter.InterfaceType = "GPIB"
            SaParameter.Addr = Me.numGpibAddr.Value.ToString
        ElseIf Me.RbLan.Checked = True Then
            SaParameter.InterfaceType = "LAN"

            ' Checks run in order and stop at the first failure: empty address, then not an
            ' IPv4/IPv6 literal, then an empty port when the socket box is ticked. The port text
            ' itself is not parsed.
            If Me.TbLanAddr.Text.Trim = "" Then
                errMessage = My.Resources.Message.AddressEmpty
            Else
                Dim ipAddr As String = Me.TbLanAddr.Text.Trim
                Dim ipAddress As IPAddress = Nothing

                If Not IPAddress.TryParse(ipAddr, ipAddress) Then
                    errMessage = My.Resources.Message.AddressInvalid
                Else
                    If Not Me.CbSocket.Checked Then
                        SaParameter.Addr = Me.TbLanAddr.Text.Trim
                    ElseIf Me.TbSocketPort.Text.Trim = "" Then
                        errMessage = My.Resources.Message.PortNoEmpty
                    Else
                        SaParameter.Addr = Me.TbLanAddr.Text.Trim & "," & Me.TbSocketPort.Text.Trim
                    End If
                End If
            End If
        ElseIf Me.RbUSB.Checked Then
            SaParameter.InterfaceType = "USB"
            If Me.tbVenderID.Text.Trim = "" Then
                errMessage = My.Resources.Message.VendorEmpty
            ElseIf HexStrToIntTryParse(Me.tbVenderID.Text.Trim) = False Then
                errMessage = My.Resources.Message.VendorInvalid
            ElseIf Me.tbProductID.Text.Trim = "" Then
                errMessage = My.Resources.Message.ProductEmpty
            ElseIf HexStrToIntTryParse(Me.tbProductID.Text.Trim) = False Then
                errMessage = My.Resources.Message.ProductInvalid
            ElseIf Me.tbSerialNo.Text.Trim = "" Then
                errMessage = My.Resources.Message.SerialEmpty
            Else
                SaParameter.Addr = Me.tbVenderID.Text.Trim & "::" & Me.tbProductID.Text.Trim & "::" & Me.tbSerialNo.Text.Trim
            End If
        Else
            errMessage = My.Resources.Message.InterfaceUnselected
        End If
        SaParameter.TermChar = Me.CbTermChar.Text

        If errMessage <> "" Then
            MsgBox(errMessage, , "SA Condition")
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub SetDefine()
        If Not IsNothing(SaDefine) Then
            ' Inteface is tested as bit flags. For example, a definition with GPIB Or LAN leaves
            ' USB disabled.
            If (SaDefine.Inteface And ClassSaDefine.InterfaceMode.GPIB) > 0 Then
                Me.RbGpib.Enabled = True
            Else
                Me.RbGpib.Enabled = False
            End If
            If (SaDefine.Inteface And ClassSaDefine.InterfaceMode.LAN) > 0 Then
                Me.RbLan.Enabled = True
            Else
                Me.RbLan.Enabled = False
            End If
            If (SaDefine.Inteface And ClassSaDefine.InterfaceMode.USB) > 0 Then
                Me.RbUSB.Enabled = True
            Else
                Me.RbUSB.Enabled = False
            End If
        End If
    End Sub

    Private Sub RbLan_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbLan.CheckedChanged, RbGpib.CheckedChanged, RbUSB.CheckedChanged
        ' Select Case True takes the first checked button. With none checked, the visibility of
        ' the group boxes stays as it was.
        Select Case True
            Case Me.RbGpib.Checked
                Me.gpboxGPIB.Visible = True
                Me.gpboxLan.Visible = False
                Me.gpboxUSB.Visible = False
            Case Me.RbLan.Checked
                Me.gpboxGPIB.Visible = False
                Me.gpboxLan.Visible = True
                Me.gpboxUSB.Visible = False
            Case Me.RbUSB.Checked
                Me.gpboxGPIB.Visible = False
                Me.gpboxLan.Visible = False
                Me.gpboxUSB.Visible = True
        End Select
    End Sub

    Private Sub CbSocket_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbSocket.CheckedChanged
        Me.lblSocketPort.Enabled = Me.CbSocket.Checked
        Me.TbSocketPort.Enabled = Me.CbSocket.Checked
    End Sub

    ''' <summary>
    ''' Returns True when the text converts to a 16-bit unsigned value (0 to 65535). Text that
    ''' IsNumeric accepts is read as decimal, so "0957" passes as 957. Other text must start with
    ''' "0x" and is read as hexadecimal, so "FFFF" fails but "0xFFFF" passes. Overflow or bad digits
    ''' throw, and the exception is caught as False.
    ''' </summary>
    Private Function HexStrToIntTryParse(ByVal parameter As String) As Boolean
        Try
            If Not IsNumeric(parameter) Then
                If Microsoft.VisualBasic.Left(parameter, 2).ToUpper <> "0X" Then
                    Return False
                Else
                    Dim strAry2 As UInt16 = Convert.ToUInt16(parameter, 16)
                End If
            Else
                Dim strAry2 As UInt16 = Convert.ToUInt16(parameter, 10)
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
