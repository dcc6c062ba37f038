Public Structure ClimateDataset

    '''<summary>
    '''A currently unused field that can be meaningfully used to name each dataset that defines the
    '''numerator (for ex. LTA 1960-1990) that explains the structure. It has no bearing on the processes
    '''noted in the other fields. This field may be used in the visual interface to highlight what the
    '''data actually records.
    '''</summary>
    Dim DatasetName As String

    ''' <summary>
    ''' DataType defaults to 0, which matches no ClimateDataType member until it is set.
    ''' </summary>
    Dim DataType As GeoCLIMv1.ClimateDataType

    Dim DataFolder As String
    Dim DataPrefix As String
    Dim DataDateFormat As String
    Dim DataSuffix As String
    ''' <summary>
    ''' The missing-value bounds are plain integers, and both default to 0 until set.
    ''' </summary>
    Dim DataMissingFrom As Integer
    Dim DataMissingTo As Integer

    ''' <summary>
    ''' These Avg fields repeat the layout of the Data fields above, and each set is filled in
    ''' separately.
    ''' </summary>
    Dim AvgDataFolder As String
    Dim AvgDataPrefix As String
    Dim AvgDataDateFormat As String
    Dim AvgDataSuffix As String
    Dim AvgDataMissingFrom As Integer
    Dim AvgDataMissingTo As Integer

    ''' <summary>
    ''' This property defines whether the data is the default data to be used for calculations
    ''' that require a particular data type. There can only be one default for each data type.
    ''' </summary>
    Dim IsDefault As Boolean

End Structure
