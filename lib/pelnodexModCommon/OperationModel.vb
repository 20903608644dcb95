''' <summary>수술기록 (surgery record): the patient and operation of the record.</summary>
Public Class OperationModel
    Public Property chart As String
    Public Property suname As String
    Public Property sex As String
    Public Property age As String
    Public Property ymd As String
    Public Property doctorname As String
    Public Property bscode As String
End Class

''' <summary>수술기록 (surgery record): staff, times (yyyyMMddHHmm), texts and signature of the operation.</summary>
Public Class OperationSubModel
    Public Property opname As String
    Public Property surgeon As String
    Public Property asst1 As String
    Public Property asst2 As String
    Public Property anesthetist As String
    Public Property anestheMethod As String
    Public Property scrubnurse As String
    Public Property circnurse As String
    Public Property drains As String
    Public Property spongeCount As String
    Public Property biopsy As String
    Public Property arriveDate As String
    Public Property startDate As String
    Public Property endDate As String
    Public Property anestheDate As String
    Public Property anestheEndDate As String
    Public Property healingDate As String
    Public Property signDate As String
    Public Property signName As String
    ''' <summary>The signature image (PNG bytes); Nothing when unsigned.</summary>
    Public Property sign As Byte()
    Public Property preDiagnosis As String
    Public Property postDiagnosis As String
    Public Property opFinding As String
    Public Property procedure As String
End Class
