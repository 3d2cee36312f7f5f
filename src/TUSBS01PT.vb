''' <summary>
''' Declares the entry points of a native DLL that open and close a device by Id, take one sample,
''' start sampling at a rate and fetch buffered data, most returning a Short status code.
''' </summary>
Module TUSBS01PT
    Declare Function Tusbs01pt_Device_Open Lib "TUSBSPT.DLL" (ByVal Id As Short) As Short '状態を返却する
    Declare Sub Tusbs01pt_Device_Close Lib "TUSBSPT.DLL" (ByVal Id As Short)
    Declare Function Tusbs01pt_Single_Sample Lib "TUSBSPT.DLL" (ByVal Id As Short, ByRef Data As Double, ByVal Connection As Byte, ByVal sType As Byte) As Short '状態を返却する
    Declare Function Tusbs01pt_Start_Sample Lib "TUSBSPT.DLL" (ByVal Id As Short, ByVal SampleRate As Short) As Short '状態を返却する
    Declare Function Tusbs01pt_Get_Datas Lib "TUSBSPT.DLL" (ByVal Id As Short, ByRef Data As Double, ByRef SerNum As Byte, ByRef size As Byte, ByVal Connection As Byte, ByVal sType As Byte) As Short '状態を返却する
End Module
