' Declares the managed entry points of MatrixDriver.dll so the program can read and change a
' matrix's configuration: sizes, names, volumes, tone, noise gates, equaliser, delays, priorities,
' groups, control-panel keys, GPIs and GPOs, modulation detection, test signals and crystals. Each
' function has an empty body because it is a P/Invoke stub: a call goes straight to the native
' export of the same name, and the Win32 BOOL the driver returns becomes the Boolean result. Most
' settings come as pairs of calls, one for a single channel chosen by a Byte index and one for all
' channels at once using buffers. Because every stub sets SetLastError, a caller can read
' Marshal.GetLastWin32Error right after a False result, before another interop call overwrites it.
Imports System.Runtime.InteropServices

''' <summary>
''' A Module makes every stub shared, so callers need no instance. It declares no fields, so nothing
''' is cached on the managed side between calls.
''' </summary>
Public Module XX3XXXMatrixDriverApi

#Region "VARIABLES INSTANCIEES PAR LE DRIVER"

    ''' <summary>
    ''' Both counts come back through ByRef Byte, which marshals as a pointer to one byte that the
    ''' driver writes into the caller's variable, so check the Boolean before using them. No strings
    ''' are passed, so CharSet.Auto only affects export lookup: on Windows it means Unicode, and
    ''' without ExactSpelling the runtime may try a W-suffixed name as well as the plain one.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function GetMatrixNbAudioInsOuts(ByRef p_pnNbAudioIns As Byte, ByRef p_pnNbAudioOuts As Byte) As Boolean
    End Function
    ''' <summary>
    ''' Unlike the getter, the setter also takes a UInt32 matrix identifier, passed by value as four
    ''' bytes ahead of the two counts. Each count is a single byte, so 255 is the largest value that
    ''' can be sent.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function SetMatrixNbAudioInsOuts(ByVal p_nMatrixId As UInt32, ByVal p_pnNbAudioIns As Byte, ByVal p_pnNbAudioOuts As Byte) As Boolean
    End Function
    ''' <summary>
    ''' Returns one Byte code through a pointer, as does GetHostSystemType below. The codes are not
    ''' interpreted anywhere in this module.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function GetExtensionCardType(ByRef p_pnExtensionCardType As Byte) As Boolean
    End Function
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function GetHostSystemType(ByRef p_pnHostSystemType As Byte) As Boolean
    End Function


#End Region
#Region "NAMES"
    ''' <summary>
    ''' LPStr makes the driver return a string it allocated (Mono implements no AnsiBStr). The
    ''' marshaller converts it to a String and frees it.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)> _
    Public Function GetMatrixName(<MarshalAs(UnmanagedType.LPStr)> _
        ByRef p_psName As String) As Boolean
    End Function
    ''' <summary>
    ''' VBByRefStr hands the driver a writable ANSI buffer and copies any change it makes back into
    ''' the caller's String, which is why even a setter takes the name ByRef. ExactSpelling stops
    ''' the runtime from also trying an A-suffixed export name.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)> _
    Public Function SetMatrixName(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_sName As String) As Boolean
    End Function

    ''' <summary>
    ''' Has a fixed eight name slots, ordered In1 to In8, so a caller must supply eight String
    ''' variables whatever input count GetMatrixNbAudioInsOuts reports. Each slot is returned
    ''' separately as a string the driver allocated.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)> _
    Public Function GetInNames(<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameIn1 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameIn2 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameIn3 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameIn4 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameIn5 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameIn6 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameIn7 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameIn8 As String) As Boolean
    End Function

    ''' <summary>
    ''' Renames a single input chosen by a Byte passed by value. The name travels as a writable ANSI
    ''' buffer, under the same VBByRefStr rule as SetMatrixName.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)> _
    Public Function SetInName(ByVal p_nInNum As Byte, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_sName As String) As Boolean
    End Function

    ''' <summary>
    ''' Takes eight separate VBByRefStr buffers in the same order as GetInNames. A read-modify-write
    ''' can therefore pass the same eight variables back.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)> _
    Public Function SetInNames(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameIn1 As String, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameIn2 As String, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameIn3 As String, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameIn4 As String, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameIn5 As String, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameIn6 As String, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameIn7 As String, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameIn8 As String) As Boolean
    End Function
    ''' <summary>
    ''' Has sixteen output name slots, twice as many as GetInNames. Each slot is again a
    ''' driver-allocated ANSI string that is converted on return.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)> _
    Public Function GetOutNames(<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameOut1 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameOut2 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameOut3 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameOut4 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameOut5 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameOut6 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameOut7 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameOut8 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameOut9 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameOut10 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameOut11 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameOut12 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameOut13 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameOut14 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameOut15 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameOut16 As String) As Boolean
    End Function

    ''' <summary>
    ''' Renames one output, with the output number passed by value and the name passed as a writable
    ''' ANSI buffer.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)> _
    Public Function SetOutName(ByVal p_nOutNum As Byte, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_sName As String) As Boolean
    End Function

    ''' <summary>
    ''' Sixteen buffers in output order. P/Invoke binds arguments by position, so the first
    ''' parameter's different name has no effect on marshalling.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)> _
    Public Function SetOutNames(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psvOut1 As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameOut2 As String, _
           <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameOut3 As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameOut4 As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameOut5 As String, _
            <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameOut6 As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameOut7 As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameOut8 As String, _
              <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameOut9 As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameOut10 As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameOut11 As String, _
               <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameOut12 As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameOut13 As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameOut14 As String, _
                <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameOut15 As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameOut16 As String) As Boolean
    End Function
    ''' <summary>
    ''' Group names use the same sixteen-slot LPStr form as GetOutNames.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)> _
    Public Function GetGroupNames(<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameGroup1 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameGroup2 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameGroup3 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameGroup4 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameGroup5 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameGroup6 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameGroup7 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameGroup8 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameGroup9 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameGroup10 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameGroup11 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameGroup12 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameGroup13 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameGroup14 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameGroup15 As String, _
<MarshalAs(UnmanagedType.LPStr)> _
ByRef p_psNameGroup16 As String) As Boolean
    End Function


    ''' <summary>
    ''' Renames one group chosen by a Byte index, with the name marshalled as in SetInName.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)> _
    Public Function SetGroupName(ByVal p_nGroupNum As Byte, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_sName As String) As Boolean
    End Function

    ''' <summary>
    ''' Sixteen group names in one call, each as its own writable ANSI buffer, mirroring
    ''' GetGroupNames.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)> _
    Public Function SetGroupNames(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameGroup1 As String, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameGroup2 As String, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameGroup3 As String, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameGroup4 As String, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameGroup5 As String, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameGroup6 As String, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameGroup7 As String, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameGroup8 As String, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameGroup9 As String, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameGroup10 As String, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameGroup11 As String, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameGroup12 As String, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameGroup13 As String, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameGroup14 As String, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameGroup15 As String, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef p_psNameGroup16 As String) As Boolean
    End Function
#End Region
#Region "VOLUMES"

    ''' <summary>
    ''' The volume comes back as a signed 16-bit value, so negative levels can be represented. The
    ''' mute comes back as a raw Byte, whereas SetInVolume takes mute as a Boolean.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)> _
    Public Function GetInVolume(ByVal p_nInIndex As Byte, _
        ByRef p_pnVolume As Int16, ByRef p_pnMute As Byte) As Boolean
    End Function
    ''' <summary>
    ''' ByRef Int16 and ByRef Byte marshal as pointers to single blittable values. To hand over
    ''' per-input buffers, a caller passes the first element of an Int16 array and of a Byte array,
    ''' and the runtime pins each array and passes its address. The marshaller does not know the
    ''' arrays' lengths, so each must hold at least as many elements as the driver writes.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function GetInVolumes(ByRef p_pnVolumes As Int16, ByRef p_pnMutes As Byte) As Boolean
    End Function

    ''' <summary>
    ''' ByVal Boolean marshals by default as a four-byte Win32 BOOL (1 for True, 0 for False). The
    ''' driver therefore receives an int here, not the one-byte mute that GetInVolume returns.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)> _
    Public Function SetInVolume(ByVal p_nIndex As Byte, _
        ByVal p_nVolume As Int16, ByVal p_bMute As Boolean) As Boolean
    End Function
    ''' <summary>
    ''' Uses the same buffer convention as GetInVolumes in the opposite direction. The driver reads
    ''' both arrays from their first elements, so every entry must be filled before the call.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function SetInVolumes(ByRef p_pnVolumes As Int16, ByRef p_pnMutes As Byte) As Boolean
    End Function
    ''' <summary>
    ''' Mirrors GetInVolume for a single output: a signed 16-bit volume and a Byte mute, each
    ''' written through a pointer.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)> _
    Public Function GetOutVolume(ByVal p_nIndex As Byte, ByRef p_pnVolume As Int16, ByRef p_pnMute As Byte) As Boolean
    End Function
    ''' <summary>
    ''' The two buffers passed here are sized for outputs rather than inputs, passed as first
    ''' elements as in GetInVolumes.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function GetOutVolumes(ByRef p_pnVolumes As Int16, ByRef p_pnMutes As Byte) As Boolean
    End Function

    ''' <summary>
    ''' The mute is sent as a four-byte BOOL, the same as in SetInVolume.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)> _
    Public Function SetOutVolume(ByVal p_nIndex As Byte, _
            ByVal p_nVolume As Int16, ByVal p_bMute As Boolean) As Boolean
    End Function
    ''' <summary>
    ''' Writes all output volumes and mutes from two caller-filled arrays, passed as their first
    ''' elements.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function SetOutVolumes(ByRef p_pnVolumes As Int16, ByRef p_pnMutes As Byte) As Boolean
    End Function


#End Region
#Region "TONE"

    ''' <summary>
    ''' Bass and treble for one input come back as two signed 16-bit levels, each through its own
    ''' pointer.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function GetInBassTrebleLevel(ByVal p_nInIndex As Byte, _
        ByRef p_pnBassLevel As Int16, ByRef p_pnTrebleLevel As Int16) As Boolean
    End Function
    ''' <summary>
    ''' Two parallel Int16 buffers, one for bass and one for treble, entry for entry by input.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function GetInBassTrebleLevels(ByRef p_pnBassLevels As Int16, ByRef p_pnTrebleLevels As Int16) As Boolean
    End Function

    ''' <summary>
    ''' Both levels are passed by value, unlike the getter, which needs pointers to write into.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function SetInBassTrebleLevel(ByVal p_nInIndex As Byte, _
        ByVal p_nBassLevel As Int16, ByVal p_nTrebleLevel As Int16) As Boolean
    End Function
    ''' <summary>
    ''' The driver reads both levels for every input from two parallel Int16 arrays passed as their
    ''' first elements.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function SetInBassTrebleLevels(ByRef p_pnBassLevels As Int16, ByRef p_pnTrebleLevels As Int16) As Boolean
    End Function

#End Region
#Region "NOISE GATE"

    ''' <summary>
    ''' The gate level is a signed 16-bit value and the state a raw Byte, both written for the
    ''' chosen input.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function GetInNoiseGate(ByVal p_nInIndex As Byte, _
       ByRef p_pnLevel As Int16, ByRef p_pnState As Byte) As Boolean
    End Function


    ''' <summary>
    ''' Fills a level buffer and a state buffer, both indexed by input and passed as their first
    ''' elements.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function GetInsNoiseGates(ByRef p_pnLevels As Int16, ByRef p_pnStates As Byte) As Boolean
    End Function


    ''' <summary>
    ''' The state travels as a four-byte BOOL, while GetInNoiseGate reports it as a Byte.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)> _
    Public Function SetInNoiseGate(ByVal p_nIndex As Byte, _
        ByVal p_nLevel As Int16, ByVal p_bState As Boolean) As Boolean
    End Function
    ''' <summary>
    ''' Sends every input's gate level and state from two parallel arrays.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function SetInsNoiseGates(ByRef p_pnLevels As Int16, ByRef p_pnStates As Byte) As Boolean
    End Function


#End Region
#Region "PEQ"
    ''' <summary>
    ''' The frequency is unsigned 16-bit, so 0 to 65535. The quality factor is a 32-bit float and
    ''' the gain is signed 16-bit. All three come back through pointers.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
        Public Function GetOutPEQParams(ByVal p_nOutIndex As Byte, _
        ByRef p_pnFrequency As UInt16, ByRef p_pnQualityFactor As Single, ByRef p_pnGain As Int16) As Boolean
    End Function
    ''' <summary>
    ''' The setter also passes by reference, so the driver receives pointers. VB passes a hidden
    ''' temporary when given an expression instead of a variable, so literals compile, but any value
    ''' the driver writes back is then lost.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function SetOutPEQParams(ByVal p_nOutIndex As Byte, _
       ByRef p_pnFrequency As UInt16, ByRef p_pnQualityFactor As Single, ByRef p_pnGain As Int16) As Boolean
    End Function


#End Region
#Region "DELAY"

    ''' <summary>
    ''' Returns a Byte unit code, an unsigned 16-bit value from 0 to 65535, and a Byte state for one
    ''' output.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function GetOutDelay(ByVal p_nOutIndex As Byte, _
        ByRef p_pnUnit As Byte, ByRef p_pnValue As UInt16, ByRef p_pnState As Byte) As Boolean
    End Function
    ''' <summary>
    ''' Uses three parallel buffers (units, values, states), each passed as the first element of an
    ''' output-sized array.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function GetOutsDelays(ByRef p_pnUnits As Byte, ByRef p_pnValues As UInt16, ByRef p_pnStates As Byte) As Boolean
    End Function


    ''' <summary>
    ''' The index, unit and value are passed by value. The state goes as a four-byte BOOL.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)> _
    Public Function SetOutDelay(ByVal p_nIndex As Byte, ByVal p_nUnit As Byte, ByVal p_nValue As UInt16, ByVal p_bState As Boolean) As Boolean
    End Function
    ''' <summary>
    ''' Reads units, values and states for every output from three caller-filled arrays.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function SetOutsDelays(ByRef p_pnUnits As Byte, ByRef p_pnValues As UInt16, ByRef p_pnStates As Byte) As Boolean
    End Function


#End Region
#Region "LEVELS"
    ''' <summary>
    ''' Uses one Int16 buffer for inputs and one for outputs, each passed as its first element.
    ''' Every entry is filled by the driver.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function GetInOutEfficientLevels(ByRef p_pnInEfficientLevels As Int16, ByRef p_pnOutEfficientLevels As Int16) As Boolean
    End Function
#End Region
#Region "PRIORITY"
    ''' <summary>
    ''' Takes six bytes by value: the output index, then the input index, then two value/state
    ''' pairs. Here the states are plain Bytes, not the BOOLs the volume setters use.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
   Public Function SetPriority(ByVal p_nOutIndex As Byte, ByVal p_nInIndex As Byte, ByVal p_nValue As Byte, ByVal p_nState As Byte, ByVal p_nSecondValue As Byte, ByVal p_nSecondState As Byte) As Boolean
    End Function

    ''' <summary>
    ''' The input is chosen by value, and its priority values and states come back in two Byte
    ''' buffers.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function GetInPriorities(ByVal p_nInIndex As Byte, ByRef p_pnValues As Byte, ByRef p_pnStates As Byte) As Boolean
    End Function
    ''' <summary>
    ''' The same two Byte buffers as the getter, read by the driver for the chosen input.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function SetInPriorities(ByVal p_nInIndex As Byte, ByRef p_pnValues As Byte, ByRef p_pnStates As Byte) As Boolean
    End Function

#End Region
#Region "SOURCE TYPE"

    ''' <summary>
    ''' Despite its p_pn prefix, the source type is passed ByVal, so the driver gets the byte itself
    ''' rather than a pointer.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function SetInSourceType(ByVal p_nInIndex As Byte, ByVal p_pnSourceType As Byte) As Boolean
    End Function

    ''' <summary>
    ''' Fills one Byte per input, starting at the element passed.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function GetInSourceTypes(ByRef p_pnSourceTypes As Byte) As Boolean
    End Function

    ''' <summary>
    ''' Sends one caller-filled Byte per input from the array whose first element is passed.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function SetInSourceTypes(ByRef p_pnSourceTypes As Byte) As Boolean
    End Function

#End Region
#Region "OCCUPANTS"
    ''' <summary>
    ''' Fills two Byte buffers, one for occupants and one for their priorities, in parallel.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
   Public Function GetOutOccupants(ByRef p_pnOccupants As Byte, ByRef p_pnOccupantsPriorities As Byte) As Boolean
    End Function
#End Region
#Region "GROUPS"
    ''' <summary>
    ''' The group is chosen by value, and its outputs are written into a Byte buffer passed as its
    ''' first element.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function GetGroupOuts(ByVal p_nGroupIndex As Byte, ByRef p_pnGroupOuts As Byte) As Boolean
    End Function

    ''' <summary>
    ''' The driver reads the group's output bytes from the caller's buffer.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function SetGroupOuts(ByVal p_nGroupIndex As Byte, ByRef p_pnGroupOuts As Byte) As Boolean
    End Function

#End Region
#Region "CONTROL_PANELS"
    ''' <summary>
    ''' The GX3016 index selects one front panel. Function codes and output numbers come back in two
    ''' parallel Byte buffers, one entry per key.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function GetGX3016KeysConfig(ByVal p_nGX3016Index As Byte, ByRef p_pnFuncCodes As Byte, ByRef p_pnOutNums As Byte) As Boolean
    End Function
    'Config d'une touche pour une face avant
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function SetGX3016KeyConfig(ByVal p_nGX3016Index As Byte, ByVal p_nKeyIndex As Byte, ByVal p_nFuncCode As Byte, ByVal p_nOutNum As Byte) As Boolean
    End Function
    'Config de toutes les touches pour une face avant
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function SetGX3016KeysConfig(ByVal p_nGX3016Index As Byte, ByRef p_pnFuncsCodes As Byte, ByRef p_pnOutsNums As Byte) As Boolean
    End Function

#End Region
#Region "GPIs"
    'Etat de tous les GPIs (boucles de contacts)
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function GetGPIsStatus(ByRef p_pnGPIStatus As Byte) As Boolean
    End Function
    'Config du comportement des GPIs
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function GetGPIsConfig(ByRef p_pnFuncCodes As Byte, ByRef p_pnOutNums As Byte) As Boolean
    End Function
    ''' <summary>
    ''' Configures one GPI by index, with its function code and output number passed by value.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function SetGPIConfig(ByVal p_nGPIIndex As Byte, ByVal p_nFuncCode As Byte, ByVal p_nOutNum As Byte) As Boolean
    End Function
    ''' <summary>
    ''' Writes every GPI's function code and output number from two parallel Byte arrays.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function SetGPIsConfig(ByRef p_pnFuncsCodes As Byte, ByRef p_pnOutsNums As Byte) As Boolean
    End Function

#End Region
#Region "GPOs"
    'Etat de tous les GPOs
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function GetGPOsStatus(ByRef p_pnGPOStatus As Byte) As Boolean
    End Function
    'Config du comportement des GPOs
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function GetGPOsConfig(ByRef p_pnFuncCodes As Byte, ByRef p_pnInsNums As Byte, ByRef p_pnOutNums As Byte) As Boolean
    End Function
    ''' <summary>
    ''' p_nInsNums is plural in name but is a single Byte passed by value. It is the input entry for
    ''' this one GPO only.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function SetGPOConfig(ByVal p_nGPOIndex As Byte, ByVal p_nFuncCode As Byte, ByVal p_nInsNums As Byte, ByVal p_nOutNum As Byte) As Boolean
    End Function
    ''' <summary>
    ''' Uses three parallel Byte arrays (function codes, input numbers, output numbers), read entry
    ''' by entry for each GPO.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function SetGPOsConfig(ByRef p_pnFuncsCodes As Byte, ByRef p_pnInsNums As Byte, ByRef p_pnOutsNums As Byte) As Boolean
    End Function
#End Region
#Region "MODULATION DETECTION"
    ''' <summary>
    ''' The source type, passed by value, selects which parameter set is read. The threshold is
    ''' signed 16-bit, the detect time a Byte, and the release time a UInt16, so it can hold larger
    ''' values than the detect time.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function GetModDetectParams(ByVal p_nSourceType As Byte, ByRef p_pnThreshold As Int16, ByRef p_pnDetectTime As Byte, ByRef p_pnReleaseTime As UInt16) As Boolean
    End Function
    ''' <summary>
    ''' Every argument is passed by value despite the p_pn prefixes, so the driver never writes
    ''' back.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function SetModDetectParams(ByVal p_nSourceType As Byte, ByVal p_pnThreshold As Int16, ByVal p_pnDetectTime As Byte, ByVal p_pnReleaseTime As UInt16) As Boolean
    End Function
#End Region
#Region "TEST_SIGNAL"

    ''' <summary>
    ''' Fills one Byte state per output.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function GetOutTestSignalStates(ByRef p_pnTestSignalStates As Byte) As Boolean
    End Function
    ''' <summary>
    ''' Sends one Byte state per output from a caller-filled array.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function SetOutTestSignalStates(ByRef p_pnTestSignalStates As Byte) As Boolean
    End Function

    ''' <summary>
    ''' Changes the test signal on one output only, with both index and state passed by value.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function SetOutTestSignalState(ByVal p_OutIndex As Byte, ByVal p_nTestSignalState As Byte) As Boolean
    End Function
#End Region
#Region "ACOUSTIC TREATMENT (x3032 HOMOLOGATION)"
    ''' <summary>
    ''' Process code, output count, first output index, block count and block size are all passed by
    ''' value. The coefficients are passed as the first element of a UInt32 array, which must be at
    ''' least as long as the driver reads.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function SetAcousticTreatment(ByVal p_nProcessCode As Byte, ByVal p_nNbOuts As Byte, ByVal p_nFirstOutIndex As Byte, ByVal p_nNbBlocks As UInt16, ByVal p_nBlockSize As UInt16, ByRef p_pnCoeffs As UInt32) As Boolean
    End Function

#End Region
#Region "CRYSTALS X3000"
    ''' <summary>
    ''' The state comes back as a Byte and the code type as a Byte, for the output chosen by value.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
Public Function GetOutCrystal(ByVal p_nIndex As Byte, ByRef p_pbState As Byte, ByRef p_pnCodeType As Byte) As Boolean
    End Function

    ''' <summary>
    ''' Fills two parallel Byte buffers, states and code types, one entry per output.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function GetOutsCrystals(ByRef p_pbState As Byte, ByRef p_pnCodeType As Byte) As Boolean
    End Function
    ''' <summary>
    ''' The state goes as a four-byte BOOL, while the getters return it as a Byte. The scale factor
    ''' is a UInt32 passed by value, and the coefficients are the first element of a UInt32 array.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function SetOutCrystal(ByVal p_nIndex As Byte, ByVal p_bState As Boolean, ByVal p_nCodeType As Byte, ByVal p_nFacteurEchelle As UInt32, ByRef p_pnCoeffs As UInt32) As Boolean
    End Function

    ''' <summary>
    ''' p_pbState is one Byte per output, as in GetOutsCrystals, so the caller's array is handed
    ''' over under the array rule above.
    ''' </summary>
    <DllImport("MatrixDriver.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Function SetOutsCrystals(ByRef p_pbState As Byte, ByRef p_pnCodeType As Byte, ByRef p_pnFacteurEchelle As UInt32, ByRef p_pnCoeffs As UInt32) As Boolean
    End Function

#End Region

End Module
