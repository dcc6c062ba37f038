''' <summary>
''' Holds server login, contact and starting directory for uploading products, an auto-upload time
''' kept as a string, and one flag per product kind.
''' </summary>
Public Structure UploadSettings

    Dim UploadProducts As Boolean
    Dim Username As String
    Dim Password As String
    Dim Email As String
    Dim Server As String
    Dim InitialDirectory As String

    Dim AutoUploadTime As String

    Dim UploadGraphicsOnly As Boolean
    Dim UploadIRE As Boolean
    Dim UploadSOS As Boolean
    Dim UploadAllWRSIfiles As Boolean
    Dim UploadWRSI As Boolean
    Dim UploadLGP As Boolean
    Dim UploadPhenology As Boolean
    Dim UploadSOSAnom As Boolean
    Dim UploadWRSIAnom As Boolean
    Dim UploadSWI As Boolean
    Dim UploadPermanentWilting As Boolean

End Structure
