Imports System.Globalization

''' <summary>
''' Shared values the exports use.
''' </summary>
Public Module Utilities

    ''' <summary>Numbers in exported files are written the US English way (a point before the decimals).</summary>
    Friend ReadOnly USA_ENGLISH_CULTURE As CultureInfo = CultureInfo.GetCultureInfo("en-US")

End Module
