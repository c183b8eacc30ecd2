''' <summary>
''' GasName to ppmTwa follow the CsvHeader2 column order, and Count stays last as the member count.
''' </summary>
Friend Enum ColNumber
    Status
    GasName
    Formula
    Factor
    ShortName
    PpbAlarm1
    PpbAlarm2
    ppbStel
    ppbTwa
    PpmAlarm1
    PpmAlarm2
    ppmStel
    ppmTwa
    Upload
    Count
End Enum
