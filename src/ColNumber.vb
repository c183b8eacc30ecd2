''' <summary>
''' GasName to PpmTWA follow the CsvHeader2 column order, and Count stays last as the member count.
''' </summary>
Friend Enum ColNumber
    Status
    GasName
    Formula
    Factor
    ShortName
    PpbAlarm1
    PpbAlarm2
    PpbSTEL
    PpbTWA
    PpmAlarm1
    PpmAlarm2
    PpmSTEL
    PpmTWA
    Upload
    Count
End Enum
