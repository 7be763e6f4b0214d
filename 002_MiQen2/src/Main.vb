' Adds download and editor metadata to decoded device registers and writes pending values back
' through MyComm. DownloadSetting picks a write strategy from DownloadType. Plain types write each
' register separately. Type 7 merges two paired enable flags into one register value. Types 16 and
' 18 write a block. Every write result goes to frmStatusDownload. A register is equalized only
' when its write returns 0. The tree classes pair setting nodes, keyed by string, with the
' TreeView that displays them.
Imports DbHelper
Imports System.Windows.Forms
Imports System.Resources
Public Class objSetting : Inherits objRegisterDecode
    Public ToolTip As String
    Public HelpTopic As String
    Public EditControl As String

    Public Action1 As String
    Public Action1_Flag As String
    Public Action2 As String
    Public Action2_Flag As String

    Public ActionCode1 As String

    Public Visible As Boolean
    Public SaveToFile As Boolean
    Public Download As Boolean
    Public EditEnable As Boolean
    Public Refresh As Boolean
    Public CheckConnection As Boolean
    Public LockMID As Boolean

    Public Min As Double
    Public Max As Double

    Public DecMest As Byte
    Public PasswordLevel As Byte
    Public MsgBox As Byte
    Public DownloadOrder As Byte

    Public DownloadType As Short
    Public ReadIndex As Short

    Public Sub New()

    End Sub

    Public Sub DownloadSetting()
        Select Case DownloadType

            Case 6, 8, 9, 128
                Dim i As KeyValuePair(Of String, objRegister)
                Dim mRes As Byte
                For Each i In Reg
                    ' Keys are 1-based offsets, so key "1" writes to Address itself and key "3" to
                    ' Address + 2.
                    mRes = MyComm.WriteReg(Address + Val(i.Key) - 1, i.Value.New_Value)
                    If mRes = 0 Then i.Value.Equalize()
                    ' The progress bar advances for every register, whether the write succeeded or
                    ' failed.
                    frmStatusDownload.BarIncrement(1, mRes, Address + Val(i.Key) - 1, i.Value.New_ValueHex, False, 0)
                Next

            Case 7
                ' The action number is the last character of Action1_Flag.
                Dim tAction As Byte = Val(Right(Action1_Flag, 1))
                Dim fValue As String = ""
                Dim tFlag As String = "00"

                ' Actions pair up as 1↔2 and 3↔4, so action 3 looks for its partner E_En4 and
                ' action 2 looks for E_En1.
                Dim nAction As Byte
                If tAction = 1 Or tAction = 3 Then
                    nAction = tAction + 1
                Else
                    nAction = tAction - 1
                End If
                ' If the partner setting does not exist, the partner part defaults to "00".
                If MySettings.Settings.ContainsKey("E_En" & nAction) Then tFlag = MySettings.Settings("E_En" & nAction).Reg(1).New_ValueHex


                ' Odd actions put their own hex first. For example, own "0A" and partner "05" give
                ' "0A05" for action 1 and "050A" for action 2.
                If tAction = 1 Or tAction = 3 Then
                    fValue = Reg(1).New_ValueHex & tFlag
                Else
                    fValue = tFlag & Reg(1).New_ValueHex
                End If

                Dim mRes As Byte
                ' The joined string is parsed as hexadecimal and encoded by CodeT1 before being
                ' written to the single register at Address.
                mRes = MyComm.WriteReg(Address, DecodeSettMeas.CodeT1(CInt("&H" & fValue)))
                If mRes = 0 Then Reg(1).Equalize()
                frmStatusDownload.BarIncrement(1, mRes, Address, fValue, False, 0)

            Case 16, 18
                Dim mData As String
                ' The data is sized with NumOfReg * 2 as the target, two per register in the
                ' block.
                mData = StringFixSize(Reg(1).New_Value, NumOfReg * 2)
                Dim mRes As Byte
                mRes = MyComm.WriteBlock(Address, mData)
                If mRes = 0 Then Reg(1).Equalize()
                frmStatusDownload.BarIncrement(1, mRes, Address, Reg(1).New_ValueHex, False, 0)
            ' Type 150, types above 200 and any unlisted type write nothing and leave the progress
            ' bar untouched.
            Case 150

            Case > 200

        End Select
    End Sub

End Class

Public Class objSettingTree
    Public Items As New Dictionary(Of String, objSettingTreeNodes)
    Public TreeControl As TreeView

End Class

Public Class objSettingTreeNodes
    Public Relative As String
    Public ConfigKey As String
    Public ConfigValue As String
    Public Text As String
    Public Visible As Boolean
    Public GroupDownload As Boolean
End Class
