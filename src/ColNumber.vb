''' <summary>
''' GasName to ppmTwa follow the CsvHeader2 column order, and Count stays last as the member count.
''' </summary>
Friend Enum ColNumber
    Icon
    GasName
    Formula
    Factor
    ShortName
    ppb1stAlarm
    ppb2ndAlarm
    ppbStel
    ppbTwa
    ppm1stAlarm
    ppm2ndAlarm
    ppmStel
    ppmTwa
    Upload
    Count
End Enum
