''' <summary>
''' Test form whose buttons send a single code to the assigned FMAClient_Interface.
''' </summary>
Public Class frmTest

    Private mFMAInterface As FMAClient_Interface
    Public Property FMAInterface() As FMAClient_Interface
        Get
            Return mFMAInterface
        End Get
        Set(ByVal value As FMAClient_Interface)
            mFMAInterface = value
        End Set
    End Property


    Private Sub btnRun_Click(sender As Object, e As EventArgs) Handles btnRun.Click
        ' FMAInterface must be set before clicking, since the handlers call it directly.
        mFMAInterface.Communicate(False, "S")

    End Sub

    Private Sub btnBalances_Click(sender As Object, e As EventArgs) Handles btnBalances.Click
        mFMAInterface.Communicate(False, "1")

    End Sub
End Class
