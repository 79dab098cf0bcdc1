Option Strict Off
Option Explicit On

Namespace com

    ''' <summary>
    ''' The request and answer fields shared by the four web references (WIRE and WIRO, http and
    ''' https). Each reference derives its own WIREInputData and WIREOutputData from these.
    ''' </summary>
    Public Class WIREInputBase
        Public Company As String
        Public LKey As String
        Public sModel As String
        Public sManufacturer As String
        Public sSerialNumber As String
        Public sBIOSDate As String
        Public sBBSN As String
        Public sESN As String
        Public sBIOSSN As String
        Public WIR_Version As String
        Public DeviceType As String
        Public sFlags As Integer
        Public sSecondModel As String
        Public sMSSysModel As String
    End Class

    Public Class WIREOutputBase
        Public sSerialNumber As String
        Public sDescription As String
        Public sModel As String
        Public sManufacturer As String
        Public iDataSourceCheck As Integer
        Public sHWEndDate As String
        Public sHWStartDate As String
        Public sHWDeliverables As String
        Public sHWService As String
        Public sHWServiceLevel As String
        Public sHWStatus As String
        Public sSWEndDate As String
        Public sSWStartDate As String
        Public sSWDeliverables As String
        Public sSWService As String
        Public sSWServiceLevel As String
        Public sSWStatus As String
        Public sLine As String
        Public bVPC As Boolean
        Public sSecondModel As String
    End Class

End Namespace
