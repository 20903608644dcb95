Namespace Tsc
''' <summary>
''' 코드마스터에 정의되어 있음
''' </summary>
Enum TscKind
    검사실 = 1

End Enum
End Namespace
