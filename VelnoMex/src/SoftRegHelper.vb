' Decides whether the tools may be used from two sets of registration flags, and opens a
' registration form.
Imports SoftRegAPIVI
Public Class SoftRegHelper
    Public Shared Function isToolsPermitAvaible() As Boolean
        ' Returns False only when VipRegHelper.g_isReg is unset and SoftRegAPIVI reports neither a
        ' registration nor a probation period; any one of those three flags permits the tools.
        If Not VipRegHelper.g_isReg Then
            If (Not SoftRegAPIVI.SoftRegHelper.g_isReg) And (Not SoftRegAPIVI.SoftRegHelper.g_isInProbation) Then
                Return False
            End If
        End If
        Return True
    End Function

    Public Shared Sub ShowRegDlg()
        ' The form takes a contact address and then four display strings, in this order.
        Dim sfr As New SoftReg_Form( _
                                "register@vendor.example", _
                                "产品版本注册", _
                                "产品注册", _
                                "产品注册信息", _
                                "产品过试用期，需要注册才能完全使用")
        sfr.Show()
    End Sub
End Class
