''' <summary>
''' With no access modifier the module is Friend, so its DLL declarations and constants are visible
''' only within this assembly. String parameters in these Declare statements are marshaled as ANSI.
''' </summary>
Module modChBarcode
#Region "     External Function 선언부"
    ''' <summary>
    ''' 문자열을 input으로 입력받아 2D 이모지를 리턴.
    ''' </summary>
    ''' <param name="strData">입력문자열</param>
    ''' <param name="strRetData">출력비트맵</param>
    Public Declare Function EDBInker Lib "EDBmaker.dll" (<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal strData As String, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal strRetData As String) As Long

    ''' <summary>
    ''' 문자열을 input으로 입력받아 2D 이모지를 리턴.
    ''' </summary>
    ''' <param name="strData">입력문자열</param>
    ''' <param name="strRetData">출력비트맵</param>
    Public Declare Function EDBInkerOp Lib "EDBmaker.dll" (ByVal strData As String, ByVal strRetData As String) As Long

    ''' <summary>
    ''' 문자열을 input으로 입력받아 2D 이모지를 리턴.
    ''' </summary>
    ''' <param name="strData">입력문자열</param>
    ''' <param name="strPathData">출력이미지 파일패스</param>
    ''' <param name="strRetData">출력 비트맵</param>
    Public Declare Function EDBInkerEx Lib "EDBmaker.dll" (ByVal strData As String, ByVal strPathData As String, ByVal strRetData As String) As Long

    ''' <summary>
    ''' 문자열을 input으로 입력받아 2D 이모지를 리턴.
    ''' </summary>
    ''' <param name="strData">입력문자열</param>
    ''' <param name="strRetData">출력비트맵</param>
    Public Declare Function EDBDeker Lib "EDBmaker.dll" (ByVal strData As String, ByVal strRetData As String) As Long

    ''' <summary>
    ''' 문자열을 input으로 입력받아 2D 이모지를 리턴.
    ''' </summary>
    ''' <param name="strData">입력문자열</param>
    ''' <param name="strRetData">출력비트맵</param>
    Public Declare Function SecurityIncode Lib "EDBmaker.dll" (ByVal strData As String, ByVal strRetData As String) As Long

    ''' <summary>
    ''' 문자열을 input으로 입력받아 2D 이모지를 리턴.
    ''' </summary>
    ''' <param name="strData">입력문자열</param>
    ''' <param name="strRetData">출력비트맵</param>
    Public Declare Function SecurityDecode Lib "EDBmaker.dll" (ByVal strData As String, ByVal strRetData As String) As Long

    ''' <summary>
    ''' 문자열을 input으로 입력받아 2D 이모지를 리턴.
    ''' </summary>
    Public Declare Function SecurityEncode Lib "ESecuReg.dll" (ByVal para1 As Integer, ByVal para2 As String, ByVal para3 As String, ByVal para4 As String) As Long

    ''' <summary>
    ''' SFD 데이터 탐색.
    ''' </summary>
    ''' <param name="strSelectRecord">분리문자를 이용한 선택할 데이터.</param>
    ''' <param name="intSelectField_x">정렬 필드 위치</param>
    ''' <param name="intSelectField_y">정렬시 값</param>
    ''' <param name="strRetData">Retrun value</param>
    Public Declare Function SFD_search Lib "EDBmaker.dll" (ByVal strSelectRecord As String, ByVal intSelectField_x As Integer, ByVal intSelectField_y As Integer, ByVal strRetData As String) As Long

    ''' <summary>
    ''' 2D 바코드 이미지 생성 API
    ''' </summary>
    ''' <param name="pData">바코드로 변환할 데이터 문자열 pointer 입니다.</param>
    ''' <param name="pName">이미지를 생성하고자 하는 경로 문자열의 pointer 입니다. </param>
    ''' <param name="pSize">이미지의 크기를 결정하는 정수형 값입니다. </param>
    Public Declare Function createImage Lib "EDBmaker.dll" (ByVal pData As String, ByVal pName As String, ByVal pSize As Integer) As Long

    ''' <summary>
    ''' 보건복지부 처방전 갯수 API
    ''' </summary>
    ''' <param name="strData">점자를 제외한 전체 데이타입니다.</param>
    ''' <param name="strSelectRecord">조회를 위한 시작번호 입력데이터 입니다.</param>
    Public Declare Function PrescriptionCount Lib "EDBmaker.dll" (ByVal strData As String, ByVal strSelectRecord As String) As Long

    ''' <summary>
    ''' 보건복지부 양식에서 QR색상을 결정하는 색상테이블 번호
    ''' </summary>
    Public Declare Function ChangeColor Lib "EDBmaker.dll" () As Long

    ''' <summary>
    ''' 요양기관 특화서식인 코랜드 2D바코드 이미지를 생성 합니다.
    ''' </summary>
    ''' <param name="lpRetData">하지만 에러처리를 위한 return value가 존재합니다</param>
    Public Declare Function EDBEnkerByImagePath Lib "EDBmaker.dll" (ByVal lpData As String, ByVal lpImagePath As String, ByVal lpRetData As String) As Long

    ''' <summary>
    ''' 보건복지부 2차원 바코드 이미지 생성 API
    ''' </summary>
    ''' <param name="strData">strPercent 제외 데이타입니다.</param>
    ''' <param name="strPath">이미지 성생 경로입니다.</param>
    ''' <param name="strRetData">에러처리를 위한 리턴문자열 입니다.</param>
    Public Declare Function EDB_Create2DBImg Lib "EDBmaker.dll" (ByVal strData As String, ByVal strPath As String, ByVal strRetData As String) As Long
    ''' <summary>
    ''' Prta3200 윈도우 프린터 하단 캡션을 출력하기 위한 함수 입니다.
    ''' </summary>
    Public Declare Sub EDB_EnkerPrintCaption Lib "EDBmaker.dll" (ByVal nPrintCaption As Integer)
    ''' <summary>
    ''' 보건복지부 처방전 조제정보 생성 및 전송 초기화 API
    ''' </summary>
    Public Declare Function EDB_BPE_Initialize Lib "EDBmaker.dll" () As Long


    ''' <summary>
    ''' 보건복지부 처방전 조제정보 생성 및 전송 종료처리 API    
    ''' </summary>
    Public Declare Sub EDB_BPE_Terminate Lib "EDBmaker.dll" ()

#End Region

#Region "Recode Type  "

    ''' <summary>
    ''' Record type codes are a single code at 100 plus a consecutive run from 200 to 203. They do
    ''' not overlap the item codes below, which start at 1000.
    ''' </summary>
    Public Const RX_ID_ADMIT_ERX = 100
    Public Const RX_ID_SEARCH_PATIENT = 200
    Public Const RX_ID_GET_ERX = 201
    Public Const RX_ID_COMMIT_PRESCRIPTION = 202
    Public Const RX_ID_CANCEL_PRESCRIPTION = 203

#End Region

#Region "Item Code  "


    ' （１）응용프로그램 헤더 정보
    Public Const ID_APPLICATION_COMPANY_CODE = 1000
    ''' <summary>
    ''' Item codes are grouped by thousands under the numbered headings: 1xxx header, 2xxx hospital,
    ''' 3xxx doctor, 4xxx patient, 5xxx diagnosis, 6xxx prescription, 7xxx institution. From heading
    ''' (8) on, the thousands digit no longer matches the heading: dispensing uses 7100 and meta
    ''' uses 8001.
    ''' </summary>
    Public Const ID_APPLICATION_SW_CODE = 1001

    ''' <summary>
    ''' Codes are not contiguous (1001 is followed by 1010), so do not iterate over a numeric range
    ''' to enumerate them.
    ''' </summary>
    Public Const ID_ISSUE_DATE = 1010
    Public Const ID_ISSUE_TIME = 1011

    ' （２）의료기관 정보
    Public Const ID_HOSPITAL_ID = 2000
    ''' <summary>
    ''' Hospital codes start at 2000, while doctor and patient codes start at 3001 and 4001. The
    ''' base is not uniform.
    ''' </summary>
    Public Const ID_HOSPITAL_NAME = 2001
    Public Const ID_HOSPITAL_ADDRESS = 2002
    Public Const ID_HOSPITAL_PHONE = 2003
    Public Const ID_HOSPITAL_FAX = 2004
    Public Const ID_HOSPITAL_EMAIL = 2005
    Public Const ID_HOSPITAL_BUSINESS_NO = 2006

    ' （３）의사 정보
    Public Const ID_DOCTOR_NAME = 3001
    Public Const ID_DOCTOR_LICENSE = 3002
    Public Const ID_DOCTOR_LICENSE_TYPE = 3003

    ' （４）환자 정보
    Public Const ID_PATIENT_NAME = 4001
    ''' <summary>
    ''' The patient block 4xxx is subdivided into 4001 to 4006 personal, 4100 to 4106 insurance, and
    ''' 4200 to 4205 insured person.
    ''' </summary>
    Public Const ID_PATIENT_SSN = 4002
    Public Const ID_PATIENT_ADDRESS = 4003
    Public Const ID_PATIENT_CELLULAR = 4004
    Public Const ID_PATIENT_PHONE = 4005
    Public Const ID_PATIENT_ZIPCODE = 4006

    ' （４－１）환자 보험 정보
    Public Const ID_PATIENT_INSURANCE_CATEGORY = 4100
    Public Const ID_PATIENT_INSURANCE_VETERAN = 4101
    Public Const ID_PATIENT_INSURANCE_VETERAN_NO = 4102
    Public Const ID_PATIENT_INSURANCE_TYPE = 4103
    Public Const ID_PATIENT_INSURANCE_ID = 4104
    Public Const ID_PATIENT_INSURANCE_COMPANY_CODE = 4105
    Public Const ID_PATIENT_INSURANCE_COMPANY_NAME = 4106

    ' （４－２）피보험자 정보
    Public Const ID_PATIENT_INSURANT_RELATION = 4200  '관계 코드
    Public Const ID_PATIENT_INSURANT_NAME = 4201  '성명
    Public Const ID_PATIENT_INSURANT_SSN = 4202  '주민번호
    Public Const ID_PATIENT_INSURANT_ADDRESS = 4203  '주소
    Public Const ID_PATIENT_INSURANT_ZIPCODE = 4204  ' 지역번호
    Public Const ID_PATIENT_INSURANT_PHONE = 4205  ' 전화번호

    ' （５）상병정보
    Public Const ID_DIAGNOSIS_INTERNATIONAL_CODE = 5000  '병명코드

    ' （６）처방전 정보
    Public Const ID_RX_ISSUE_NUMBER = 6000  '처방전 고유번호
    Public Const ID_RX_DISASTER_DATE = 6001  '재해관련 처방전 발행일
    Public Const ID_RX_DEPARTMENT = 6002    '진료과목코드
    Public Const ID_RX_SPECIAL_CODE = 6003    '특수기호
    Public Const ID_RX_VALID_DATE = 6004    '처방전 유효기간
    Public Const ID_RX_USAGE = 6005    '용도
    Public Const ID_RX_REFERENCE = 6006    '참고사항

    ' （６－１）처방약품 정보
    Public Const ID_RX_PLAN_TYPE = 6100    '원내,원외 처방구분
    ''' <summary>
    ''' Drug line items occupy 6100 to 6109, within the same thousands range as the prescription
    ''' codes 6000 to 6006.
    ''' </summary>
    Public Const ID_RX_INSURANCE_TYPE = 6101    '급여 비급여 구분
    Public Const ID_RX_CODE_TYPE = 6102    '약품코드 구분
    Public Const ID_RX_CODE = 6103    '약품코드
    Public Const ID_RX_NAME = 6104    '약품명
    Public Const ID_RX_DOSE = 6105    '1회투약량
    Public Const ID_RX_NUMBER = 6106    '총투여횟수
    Public Const ID_RX_DAY = 6107    '총투약일수(횟수)
    Public Const ID_RX_USAGE_CODE = 6108    '용법 코드
    Public Const ID_RX_MEMO = 6109    '용법란

    ' （７）요양기관 정보
    Public Const ID_PHARMACY_ID = 7000                '요양기관 기호
    Public Const ID_PHARMACY_NAME = 7001              '요양기관명
    Public Const ID_PHARMACY_ADDRESS = 7002           '주소
    Public Const ID_PHARMACY_PHONE = 7003             '전화번호
    Public Const ID_PHARMACY_FAX = 7004               'fax번호
    Public Const ID_PHARMACY_EMAIL = 7005             '전자우편주소
    Public Const ID_PHARMACY_COMPANY_CODE = 7006      '업체코드
    Public Const ID_PHARMACY_SW_CODE = 7007           '소프트웨어 코드
    Public Const ID_PHARMACY_BUSINESS_NO = 7008       '사업자 등록번호

    ''' <summary>
    ''' Pharmacist codes sit at 7010 to 7012 in the pharmacy block, after a gap following 7008.
    ''' </summary>
    Public Const ID_PHARMACIST_NAME = 7010            '성명
    Public Const ID_PHARMACIST_LICENSE = 7011         '면허번호
    Public Const ID_PHARMACIST_LICENSE_TYPE = 7012    '자격종류

    ' （８）조제 정보
    Public Const ID_PHARM_RX_DATE = 7100              '조제일자
    ''' <summary>
    ''' Dispensing codes under heading (8) are 7100 and 7101, still in the 7xxx range.
    ''' </summary>
    Public Const ID_PHARM_RX_TIME = 7101              '조제시간

    ' 요기에 요주의
    ' （９）메타 정보
    Public Const ID_META_PATIENT_NAME = 8001              '환자 이름
    ''' <summary>
    ''' Meta codes run from 8001 to 8013. Patient name, SSN and phone appear here again under codes
    ''' distinct from 4001, 4002 and 4004.
    ''' </summary>
    Public Const ID_META_PATIENT_SSN = 8002               '환자 주민번호
    Public Const ID_META_PATIENT_CELL_PHONE = 8003        ' - 환자 핸드폰
    Public Const ID_META_EXPIRATION_DATE = 8004           '만료 기간
    Public Const ID_META_TRANSFER_NUMBER = 8005           '전송 번호
    Public Const ID_META_HOSPITAL_NUMBER = 8006           '병원 번호
    Public Const ID_META_PHARMACY_NUMBER = 8007           '약국 번호
    Public Const ID_META_COMPANY_CODE = 8008              '업체코드
    Public Const ID_META_SOFTWARE_CODE = 8009             '약국측 소프트웨어 코드
    Public Const ID_META_CERTIFY = 8010
    Public Const ID_META_DI_CERTIFY = 8011
    Public Const ID_META_PATIENT_SSN2 = 8012              '마스킹전 주민번호.
    Public Const ID_META_SYM_KEY = 8013                   '대칭키


    ' 약국에서 환자검색에 사용되는 정보
    Public Const ID_SEARCH_PATIENT_NAME = 8100                    '검색 환자 이름
    ''' <summary>
    ''' Search codes 8100 to 8109 share the 8xxx range with the meta codes.
    ''' </summary>
    Public Const ID_SEARCH_PATIENT_SSN = 8101                     '검색 환자 주민번호
    Public Const ID_SEARCH_PATIENT_CELL_PHONE = 8102              '검색 환자 - 핸드폰
    Public Const ID_SEARCH_HOSPITAL_NUMBER = 8103                 '검색 병원 번호
    Public Const ID_SEARCH_TRANSFER_NUMBER = 8104                 '검색 전송번호
    Public Const ID_SEARCH_HOSPITAL_NAME = 8105                   '검색 병원 이름
    Public Const ID_SEARCH_HOSPITAL_BUSINESS_NO = 8106            '검색 병원 사업자 번호
    Public Const ID_SEARCH_PHARMACY_NAME_ON = 8107                 '약국 상호명 설정 및 사용유무
    Public Const ID_SEARCH_PHARMACY_PHONE_ON = 8108               '약국 전화번호  설정 및 사용유무
    '설정값 단위 00000000 (환자명) (주민번호) (핸드폰 번호) (SSN Add), (병원번호) (전송번호), (병원명), (사업자번호) ,(약국상호) ,약국전화 (예제 1,1)~ 근데 넣으면 코드도 넣어야함 걍 ,1,1
    Public Const ID_SEARCH_ERX_SAVE_AGREE = 8109                  '환자 조회시 입력한 처방전 번호로 검색 설정

    ' 에러 메시지
    Public Const ID_ERROR_CODE = 9001
    ''' <summary>
    ''' Error items 9001 and 9002 pair a code with its description.
    ''' </summary>
    Public Const ID_ERROR_DESC = 9002

    ''' <summary>
    ''' 9100 and 9101 follow the error codes and have no section heading.
    ''' </summary>
    Public Const ID_FINAL_DOCUMENT = 9100

    Public Const ID_PATIENT_KEY = 9101


#End Region


End Module
