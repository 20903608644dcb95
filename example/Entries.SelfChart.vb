Imports pelnodexVarSetup.clsVarSetup

Partial Public Module Entries
    ''' <summary>
    ''' SelfChartLoad [userID]: opens the chart-cover designer (frmSelfChart) as the user of SuClient.ini, or as
    ''' userID (@SUPER and ADMINISTRATOR get 기본자료, the code form), and runs until it is closed.
    ''' </summary>
    Public Sub SelfChartLoad(args As String())
        Dim user As userRecord = Host.CurrentUser
        If args.Length > 0 Then user.ID = args(0)
        Call New soldaRia.clsSelfChart().SelfChartLoad(user)
        Application.Run(Application.OpenForms("frmSelfChart"))
    End Sub

    ''' <summary>SelfChartPrint chart [yuhyung] [yyyyMMdd]: prints the designed chart cover of a patient for a date.</summary>
    Public Sub SelfChartPrint(args As String())
        Call New soldaRia.clsSelfChart().SelfChartPrint(args(0), If(args.Length > 1, args(1), ""), If(args.Length > 2, args(2), Format(Date.Now, "yyyyMMdd")))
    End Sub
End Module
