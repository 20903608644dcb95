Imports System.IO
Imports System.Text

''' <summary>
''' The label jobs' device classes reach the native stand-ins (stubs/native) under Mono and the
''' spool file holds what the printer would receive, Korean text included.
''' </summary>
Public Class DeviceTests
    Private ReadOnly spool As String = Path.Combine(Path.GetTempPath(), "soldaRia-spool")

    Public Sub New()
        Environment.SetEnvironmentVariable("SOLDARIA_SPOOL", spool)
    End Sub

    <Fact>
    Public Sub TscLabelIsSpooledAsTspl()
        Dim port = "TSC-" & Guid.NewGuid().ToString("N")
        Dim label As New Tsc.TscLib("4")
        label.Open(port)
        label.SetSetup(Tsc.TscKind.검사실)
        label.DrawBarcode(Tsc.TscKind.검사실, "A123")
        label.DrawText(10, 20, "홍길동")
        label.Close()
        Assert.Equal({"CLS", "SIZE 50 mm, 25 mm", "SPEED 3", "DENSITY 13", "GAP 3 mm, 0 mm",
                      "BARCODE 100,15,""128"",63,2,0,2,5,""A123""", "WINDOWSFONT 10,20,24,0,2,0,""돋움"",""홍길동""",
                      "PRINT 1,1"}, File.ReadAllLines(Path.Combine(spool, port), Encoding.UTF8))
    End Sub

    <Fact>
    Public Sub BixolonLabelIsSpooledCallByCall()
        Dim printer = "BIX-" & Guid.NewGuid().ToString("N")
        Dim label As New Bix.BixLib("5", Bix.BixKind.검사실)
        Assert.True(label.Connect(printer))
        label.SetConfig(0)
        label.SetPaper()
        label.DrawText(10, 20, "홍길동")
        label.Draw1DBarcode("A123")
        Assert.True(label.DisConnect())
        Assert.Equal({"ConnectPrinter """ & printer & """", "StartLabel", "ClearBuffer", "SetConfigOfPrinter 3,20,0,1,0,1",
                      "SetPaper 0,1,480,320,0,0,16", "PrintTrueFont 10,20,""돋움"",9,0,0,1,0,""홍길동"",0",
                      "Print1DBarcode 150,20,1,2,100,80,0,1,""A123""", "Prints 1,1", "EndLabel", "DisconnectPrinter"},
                     File.ReadAllLines(Path.Combine(spool, printer), Encoding.UTF8))
    End Sub
End Class
