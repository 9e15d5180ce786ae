' Declares a value type inside the main window class that groups a data type code, integer start
' and end times, a minute count, and grid position, spacing and size fields.
Imports System.Windows.Interop
Imports System.Drawing.Bitmap
Imports System.Windows.Media.Animation
Imports MapInfo.Data
Imports MapInfo.Engine

Partial Public Class Window_CYVEVAN_Main
    Structure flashdata_header
        ''' <summary>
        ''' Dim fields in a Structure default to Public, so these six are as accessible as the
        ''' explicitly Public fields below.
        ''' </summary>
        Dim nDataType As Short
        Dim tSourceDataStartTime As Integer
        Dim tSourceDataEndTime As Integer
        Dim nMinutes As Integer
        Dim fGridDataLeftLongitude As Single
        Dim fGridDataTopLatitude As Single

        Public fGridDataCenterLongitude As Single
        Public fGridDataCenterLatitude As Single
        Public fGridDataDeltaX As Single
        Public fGridDataDeltaY As Single
        Public nGridDataXNum As Integer
        Public nGridDataYNum As Integer
        Public nType As Short
        Public fTemp1 As Single
        Public fTemp2 As Single
        Public fTemp3 As Single
        Public fTemp4 As Single
        Public fTemp5 As Single
        Public fTemp6 As Single
        Public fTemp7 As Single
        Public fTemp8 As Single
        Public fTemp9 As Single
        Public fTemp10 As Single
    End Structure


End Class
