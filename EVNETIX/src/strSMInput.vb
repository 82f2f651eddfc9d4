''' <summary>
''' Serializable settings record mixing text, Integer and Single fields. Name, Description and
''' SMInputID are the fields tagged for a list. FileName and HFileName are strings, with IDHF stored
''' beside HFileName. Most numeric fields come in matched sets, such as XBF, ZBF, XBF1 and ZBF1
''' beside XBA, ZBA, XBA1 and ZBA1.
''' </summary>
<Serializable()> _
Public Structure strSMInput

    Dim Name As String              ''List
    Dim Description As String       ''List
    Dim SMInputID As Integer        ''List
    Dim FileName As String

    Dim IDHF As Integer
    Dim HFileName As String

    Dim ITYPF As Integer            ''currently not supported
    Dim XBF As Single
    Dim ZBF As Single
    Dim XBF1 As Single
    Dim ZBF1 As Single

    Dim ITYPA As Integer            ''currently not supported
    Dim XBA As Single
    Dim ZBA As Single
    Dim XBA1 As Single
    Dim ZBA1 As Single

    Dim XKR As Single
    Dim ZKR As Single

    Dim T As Single
    Dim TANG As Single
    Dim HANG As Single

    Dim IRR As Integer
    Dim IKN As Integer
    Dim XKN1 As Single
    Dim ZKN1 As Single

    Dim IAB As Integer
    Dim IFL As Integer

    Dim XOFF As Single
    Dim YOFF As Single
    Dim A1 As Single
    Dim A2 As Single

    Dim NLONG As Integer
    Dim NTOCZ As Integer

End Structure
