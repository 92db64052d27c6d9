' Declares static P/Invoke entry points into JDUPAL_C_DLL.dll, and each one takes a UInt32 device
' identifier as its first argument. Setter imports pass values in. Their getter counterparts
' (GetLamp_Beep, GetModel, GetManual) declare the same fields ByRef, so the native side writes
' through pointers into the caller's variables. Every import uses the Cdecl convention and
' SetLastError, so Marshal.GetLastWin32Error can read the native error code right after a call.
Imports System
Imports System.Runtime.InteropServices

Public Class JDUPAL_C_VB
    '----------------------------JDUPAL_C_DLL.dll 导出函数----------------------------
    <DllImport("JDUPAL_C_DLL.dll", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl, CharSet:=CharSet.Unicode, EntryPoint:="JG_SetLamp_Beep", ExactSpelling:=True, SetLastError:=True)> _
    Public Overloads Shared Function JG_SetLamp_Beep(ByVal ulDVID As UInt32, ByVal bRLamp As Boolean, ByVal byRLampfrequency As Byte, ByVal bGLamp As Boolean, ByVal byGLampfrequency As Byte, ByVal bYLamp As Boolean, ByVal byYLampfrequency As Byte, ByVal bBeep As Boolean, ByVal byBeepFrequency As Byte) As Boolean
    End Function
    ''' <summary>
    ''' Same argument order as JG_SetLamp_Beep, but ByRef, so each argument is passed as a pointer
    ''' that the native function fills in.
    ''' </summary>
    <DllImport("JDUPAL_C_DLL.dll", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl, CharSet:=CharSet.Unicode, EntryPoint:="JG_GetLamp_Beep", ExactSpelling:=True, SetLastError:=True)> _
    Public Overloads Shared Function JG_GetLamp_Beep(ByVal ulDVID As UInt32, ByRef bRLamp As Boolean, ByRef byRLampfrequency As Byte, ByRef bGLamp As Boolean, ByRef byGLampfrequency As Byte, ByRef bYLamp As Boolean, ByRef byYLampfrequency As Byte, ByRef bBeep As Boolean, ByRef byBeepFrequency As Byte) As Boolean
    End Function
    ''' <summary>
    ''' Declared as a Sub, so unlike the other imports it gives the caller no Boolean status to
    ''' check.
    ''' </summary>
    <DllImport("JDUPAL_C_DLL.dll", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl, CharSet:=CharSet.Unicode, EntryPoint:="JG_CloseDV", ExactSpelling:=True, SetLastError:=True)> _
    Public Overloads Shared Sub JG_CloseDV(ByVal ulDVID As UInt32)
    End Sub
    <DllImport("JDUPAL_C_DLL.dll", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl, CharSet:=CharSet.Unicode, EntryPoint:="JG_IfExist", ExactSpelling:=True, SetLastError:=True)> _
    Public Overloads Shared Function JG_IfExist(ByVal ulDVID As UInt32) As Boolean
    End Function
    <DllImport("JDUPAL_C_DLL.dll", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl, CharSet:=CharSet.Unicode, EntryPoint:="JG_OpenDV", ExactSpelling:=True, SetLastError:=True)> _
    Public Overloads Shared Function JG_OpenDV(ByVal ulDVID As UInt32) As Boolean
    End Function
    ''' <summary>
    ''' iModel marshals as a 32-bit signed integer.
    ''' </summary>
    <DllImport("JDUPAL_C_DLL.dll", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl, CharSet:=CharSet.Unicode, EntryPoint:="JG_SetModel", ExactSpelling:=True, SetLastError:=True)> _
    Public Overloads Shared Function JG_SetModel(ByVal ulDVID As UInt32, ByVal iModel As Integer) As Boolean
    End Function
    ''' <summary>
    ''' The model value comes back through the ByRef Integer rather than through the Boolean result.
    ''' </summary>
    <DllImport("JDUPAL_C_DLL.dll", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl, CharSet:=CharSet.Unicode, EntryPoint:="JG_GetModel", ExactSpelling:=True, SetLastError:=True)> _
    Public Overloads Shared Function JG_GetModel(ByVal ulDVID As UInt32, ByRef iModel As Integer) As Boolean
    End Function

    <DllImport("JDUPAL_C_DLL.dll", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl, CharSet:=CharSet.Unicode, EntryPoint:="JG_Clear", ExactSpelling:=True, SetLastError:=True)> _
    Public Overloads Shared Function JG_Clear(ByVal ulDVID As UInt32) As Boolean
    End Function
    ''' <summary>
    ''' The six ByRef bytes come back in the same order JG_SetManual takes them: warn red, warn
    ''' beep, help yellow, help beep, normal green, normal beep.
    ''' </summary>
    <DllImport("JDUPAL_C_DLL.dll", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl, CharSet:=CharSet.Unicode, EntryPoint:="JG_GetManual", ExactSpelling:=True, SetLastError:=True)> _
    Public Overloads Shared Function JG_GetManual(ByVal ulDVID As UInt32, ByRef byWarnRedFre As Byte, ByRef byWarnBeepFre As Byte, ByRef byHelpYellowFre As Byte, ByRef byHelpBeepFre As Byte, ByRef byNormalGreenFre As Byte, ByRef byNormalBeepFre As Byte) As Boolean
    End Function
    ''' <summary>
    ''' Because of ExactSpelling, the exported name must match "JG_SetManual" exactly, with no A/W
    ''' suffix lookup.
    ''' </summary>
    <DllImport("JDUPAL_C_DLL.dll", CallingConvention:=System.Runtime.InteropServices.CallingConvention.Cdecl, CharSet:=CharSet.Unicode, EntryPoint:="JG_SetManual", ExactSpelling:=True, SetLastError:=True)> _
    Public Overloads Shared Function JG_SetManual(ByVal ulDVID As UInt32, ByVal byWarnRedFre As Byte, ByVal byWarnBeepFre As Byte, ByVal byHelpYellowFre As Byte, ByVal byHelpBeepFre As Byte, ByVal byNormalGreenFre As Byte, ByVal byNormalBeepFre As Byte) As Boolean
    End Function
End Class
