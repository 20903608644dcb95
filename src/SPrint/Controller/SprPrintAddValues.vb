' Fills the tagged cells of the operation-record print template through the controller, with one
' method per template sheet. Each method sends plain values by tag with AddValue and wraps long
' text with AddMultiText under a font, width and line limit. It then commits the editor. The
' controller must already be built for the matching sheet, since every write goes through its
' editor.
Imports pelnodexModCommon.modCommon

Namespace SPrint.Controller
    Public Class SprPrintAddValues
        Dim ctr As SprPrintController

        Public Sub New(ctr As SprPrintController)
            Me.ctr = ctr
        End Sub

        Public Sub 수술기록OPRecord(op As pelnodexModCommon.OperationModel, os As pelnodexModCommon.OperationSubModel)
            Dim sf As Func(Of String, String) = Function(x) sFormat(x, "0000-00-00 00:00")
            ctr.AddValue("차트번호", op.chart)
            ctr.AddValue("수진자명", op.suname)
            ctr.AddValue("성", op.sex)
            ctr.AddValue("나이", op.age)

            ' Only the first six characters and the seventh are shown, so a 13-character value
            ' 1234561234567 prints as 123456-1******.
            Dim jumin = wjJuminSeek(op.chart, "")
            ctr.AddValue("주민번호", $"{Left(jumin, 6)}-{Mid(jumin, 7, 1)}******")
            ctr.AddValue("수술일자", op.ymd)
            ctr.AddValue("담당의사", op.doctorname)
            ctr.AddValue("병실", op.bscode)

            ctr.AddValue("OperationName", os.opname)
            ctr.AddValue("Surgeon", os.surgeon)
            ctr.AddValue("Asst1", os.asst1)
            ctr.AddValue("Asst2", os.asst2)
            ctr.AddValue("Anesthetist", os.anesthetist)
            ctr.AddValue("Anesth.Method", os.anestheMethod)
            ctr.AddValue("ScrubNurse", os.scrubnurse)
            ctr.AddValue("CircNurse", os.circnurse)
            ctr.AddValue("Drains", os.drains)
            ctr.AddValue("Spongecount", os.spongeCount)
            ctr.AddValue("Biopsy", os.biopsy)
            ctr.AddValue("도착일시", sf(os.arriveDate))
            ctr.AddValue("수술시작일시", sf(os.startDate))
            ctr.AddValue("수술종료일시", sf(os.endDate))
            ctr.AddValue("마취일시", sf(os.anestheDate))
            ctr.AddValue("마취종료일시", sf(os.anestheEndDate))
            ctr.AddValue("회복실입실", sf(os.healingDate))
            ctr.AddValue("작성일시", sf(os.signDate))
            ctr.AddValue("담당자", os.signName)

            ' With no signature, the image cell is not written at all.
            If os.sign IsNot Nothing Then ctr.AddValue("서명", ImgLoad(os.sign))
            ' Diagnoses get 5 lines at width 540, while the findings and procedure below get 22
            ' lines at width 680, all in 9-point 돋움.
            ctr.AddMultiText("PreDiagnosis", os.preDiagnosis, New Font("돋움", 9), 540, 5)
            ctr.AddMultiText("PostDiagnosis", os.postDiagnosis, New Font("돋움", 9), 540, 5)
            ctr.AddMultiText("OPFinding", os.opFinding, New Font("돋움", 9), 680, 22)
            ctr.AddMultiText("Procedure", os.procedure, New Font("돋움", 9), 680, 22)

            ' Runs last, once every tag of this record has been passed to the editor.
            ctr.editor.Commit()
        End Sub

        Public Sub 수술기록PrevOPRecord(op As pelnodexModels.Cs2002.Operation, sot As pelnodexModels.Cs2002.Sot)
            Dim sf As Func(Of String, String) = Function(x) sFormat(x, "0000-00-00 00:00")
            ctr.AddValue("Chart", $"{op.Chart}-{op.Yuhyung}")
            ' CInt needs a numeric Bscode, and the mask splits 1234567 into 123/4567 and pads 305
            ' to 000/0305.
            ctr.AddValue("Wardno", Format(CInt(op.Bscode), "000/0000"))
            ctr.AddValue("Name", op.Suname)
            ctr.AddValue("Age", op.Age)
            ctr.AddValue("Sex", op.Sex)
            ' Date and time are joined before the mask is applied, so Symd must hold the date part
            ' and Stime the time part.
            ctr.AddValue("DateofOperation", sf(op.Symd + op.Stime))
            ctr.AddValue("Surgeon", op.DoctorName)
            ctr.AddValue("1st Ass't", op.Asst1)
            ctr.AddValue("2st Ass't", op.Asst2)
            ctr.AddValue("Nurse", op.ScrubNurse)

            ' Interpolation turns a Nothing field into an empty string before wrapping; these use
            ' 15-point text at width 700, with 32 lines for the findings.
            ctr.AddMultiText("PreDiagnosis", $"{sot.Prejindan}", New Font("돋움", 15), 700, 5)
            ctr.AddMultiText("PostDiagnosis", $"{sot.Postjindan}", New Font("돋움", 15), 700, 5)
            ctr.AddMultiText("TitleofOperation", $"{sot.Title}", New Font("돋움", 15), 700, 5)
            ctr.AddMultiText("OPFinding", $"{sot.Neyong}", New Font("돋움", 15), 700, 32)

            ctr.AddValue("병원이름", WSREC.HosName)
            ' Passed as literal text with the [#Page] token left in it.
            ctr.AddValue("Page", "# Page : [#Page]")

            ctr.editor.Commit()
        End Sub
    End Class
End Namespace
