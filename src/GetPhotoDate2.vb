Imports System.Text
Imports System.Drawing.Imaging
Imports Microsoft.VisualBasic.FileIO

''' <summary>Exif properties manipulation class</summary>
Class GetPhotoDate2
  ''' <summary>
  ''' UTF-8 is the default until Encoding is set.
  ''' </summary>
  Public Sub New()
    _Encoding = System.Text.Encoding.UTF8
  End Sub

  ''' <summary>Code page identifier.</summary>
  Private _Encoding As Encoding
  ''' <summary>
  ''' The caller must assign an image before any property is read or written.
  ''' </summary>
  Public _Image As Bitmap

    Public Overrides Function ToString() As String
        Dim s As New StringBuilder()
        ' VB string literals do not interpret escapes, so the "\n" and "\t" text is replaced
        ' below.
        s.Append("\n\tOriginal:          " + DateTimeOriginal.ToString())
        s.Replace("\n", vbCrLf)
        s.Replace("\t", vbTab)
        Return s.ToString()
    End Function

  Public Overloads Property DateTimeOriginal() As DateTime
    Get
      Try
        Return DateTime.ParseExact(GetPropertyString(TagNames.ExifDTOrig, ""), "yyyy\:MM\:dd HH\:mm\:ss", Nothing)
      Catch ex As Exception
        Return DateTime.MinValue
      End Try
    End Get
    Set(value As DateTime)
      Try
        ' Written in the EXIF date layout. Failures, such as an image with no property items, are
        ' passed on to the caller.
        SetPropertyString(TagNames.ExifDTOrig, value.ToString("yyyy\:MM\:dd HH\:mm\:ss"))
      Catch ex As Exception
        Throw
      End Try
    End Set
  End Property

  ''' <summary>Set EXIF property</summary>
  ''' <param name="PID">Property id</param>
  ''' <param name="Value">Property text</param>
  Public Sub SetPropertyString(PID As Integer, Value As String)
    ' The null terminator is part of an EXIF ASCII value and is counted in Len.
    Dim B As Byte() = _Encoding.GetBytes(Value & ControlChars.NullChar)
    SetProperty(PID, B, ExifDataTypes.AsciiString)
  End Sub

  ''' <summary>Set EXIF property</summary>
  ''' <param name="PID">Property id</param>
  ''' <param name="Data">Property bytes</param>
  ''' <param name="Type">Property type</param>
  Public Sub SetProperty(PID As Integer, Data As Byte(), Type As ExifDataTypes)
    ' PropertyItem has no public constructor, so an existing item is reused as the template. The
    ' image needs at least one property item, or this index throws.
    Dim Item As PropertyItem = _Image.PropertyItems(0)
    Item.Id = PID
    Item.Value = Data
    Item.Type = Type
    Item.Len = Data.Length
    _Image.SetPropertyItem(Item)
  End Sub



    ''' <summary>Check if EXIF property is defined</summary>
    ''' <param name="PID">Property id</param>
    ''' <returns>True if defined, otherwise - false</returns>
    Function IsPropertyDefined(PID As Integer) As Boolean
        Return Array.IndexOf(_Image.PropertyIdList, PID) > -1
    End Function

    ''' <summary>Get string EXIF property</summary>
    ''' <param name="PID">Property id</param>
    ''' <param name="DefaultValue">Default value</param>
    ''' <returns>Property value if defined, otherwise default value</returns>
    Function GetPropertyString(PID As Integer, Optional DefaultValue As String = "") As String
        If IsPropertyDefined(PID) Then
            Return GetString(_Image.GetPropertyItem(PID).Value)
        Else
            Return DefaultValue
        End If
    End Function

  Private Function GetString(B As Byte()) As String
    Dim S As String = _Encoding.GetString(B)
    If S.EndsWith(ControlChars.NullChar) Then
      S = S.Substring(0, S.Length - 1)
    End If
    Return S
  End Function

  Public Property Encoding() As Encoding
    Get
      Return _Encoding
    End Get
    Set(value As Encoding)
      If value Is Nothing Then
        Throw New ArgumentNullException()
      End If
      _Encoding = value
    End Set
  End Property

  ''' <summary>PropertyItem types</summary>
  Enum ExifDataTypes As Short
    UnsignedByte = 1
    AsciiString = 2
    UnsignedShort = 3
    UnsignedLong = 4
    UnsignedRational = 5
    SignedByte = 6
    Undefined = 7
    SignedShort = 8
    SignedLong = 9
    SignedRational = 10
    SingleFloat = 11
    DoubleFloat = 12
  End Enum

  ''' <summary>32-bit property ids</summary>
  Enum TagNames
    ' valid in JPG, TIF and WMP files
    DateTime = &H132
    ' valid in JPG and TIF files
    ExifDTOrig = &H9003
    ExifDTDigitized = &H9004
    ExifDTOrigSS = &H9291
    ExifDTDigSS = &H9292

  End Enum
End Class
