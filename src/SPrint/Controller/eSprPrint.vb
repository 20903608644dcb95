' Names the printable document kinds as enum members.
Namespace SPrint.Controller
Public Enum eSprPrint
    수술기록_OpRecord
    과거수술기록_OpRecord
    투석실검사결과
End Enum
End Namespace
