' Wraps k8055d.dll so one object can drive up to four K8055 cards, naming each I/O point by a
' number whose tens digit is the card and whose units digit is the channel on it. Each I/O method
' decodes that number, makes the card current with SelectK8055_Card, then calls the DLL with the
' local channel. Bad numbers and failed selections go to set_error, whose flag, count and last
' message persist until ResetErrors.
Option Explicit On 
' Class to interface to the K8055 card using the K8055d.dll 
Public Class clsK8055

    ' Declare the functions in the K8055 dll that we will use.
    Private Declare Function OpenDevice Lib "k8055d.dll" _
  (ByVal CardAddress As Integer) As Integer

    Private Declare Sub CloseDevice Lib "k8055d.dll" ()

    Private Declare Function Version Lib "k8055d.dll" () As Integer

    Private Declare Function SearchDevices Lib "k8055d.dll" () As Integer

    Private Declare Function SetCurrentDevice Lib "k8055d.dll" _
     (ByVal CardAddress As Integer) As Integer

    Private Declare Function ReadAnalogChannel Lib "k8055d.dll" _
     (ByVal Channel As Integer) As Integer

    Private Declare Sub ReadAllAnalog Lib "k8055d.dll" _
    (ByVal Data1 As Integer, ByVal Data2 As Integer)

    Private Declare Sub OutputAnalogChannel Lib "k8055d.dll" _
    (ByVal Channel As Integer, ByVal Data As Integer)

    Private Declare Sub OutputAllAnalog Lib "k8055d.dll" _
    (ByVal Data1 As Integer, ByVal Data2 As Integer)

    Private Declare Sub ClearAnalogChannel Lib "k8055d.dll" _
    (ByVal Channel As Integer)

    Private Declare Sub SetAllAnalog Lib "k8055d.dll" ()

    Private Declare Sub ClearAllAnalog Lib "k8055d.dll" ()

    Private Declare Sub SetAnalogChannel Lib "k8055d.dll" _
    (ByVal Channel As Integer)

    Private Declare Sub WriteAllDigital Lib "k8055d.dll" _
    (ByVal Data As Integer)

    Private Declare Sub ClearDigitalChannel Lib "k8055d.dll" _
    (ByVal Channel As Integer)

    Private Declare Sub ClearAllDigital Lib "k8055d.dll" ()


    Private Declare Sub SetDigitalChannel Lib "k8055d.dll" _
    (ByVal Channel As Integer)

    Private Declare Sub SetAllDigital Lib "k8055d.dll" ()

    Private Declare Function ReadDigitalChannel Lib "k8055d.dll" _
   (ByVal Channel As Integer) As Boolean

    Private Declare Function ReadAllDigital Lib "k8055d.dll" () As Integer

    Private Declare Function ReadCounter Lib "k8055d.dll" _
    (ByVal CounterNr As Integer) As Integer

    Private Declare Sub ResetCounter Lib "k8055d.dll" _
    (ByVal CounterNr As Integer)

    Private Declare Sub SetCounterDebounceTime Lib "k8055d.dll" _
    (ByVal CounterNr As Integer, ByVal DebounceTime As Integer)

    ' Declare local variables
    Private c_intCardID As Integer ' The K8055 card that we are going to access

    Private c_strErrorMsg As String ' Used to hold the current error message
    ''' <summary>
    ''' Set only by set_error and cleared only by ResetErrors; Connect changes the message but not
    ''' this flag.
    ''' </summary>
    Private c_blnError As Boolean
    ''' <summary>
    ''' Counts every set_error call since construction or the last ResetErrors, although only the
    ''' latest message is kept.
    ''' </summary>
    Private c_numErrors As Integer

    Private c_DigitalOut(7) As Boolean ' Variables to hold the current state of the digital output
    Private c_DigitalIn(4) As Boolean ' Variables to hold the current state of the digital input
    Private Const c_DefaultDeviceID = 0

    Private c_blnConnected As Boolean ' Flag indicating if card is connected.

    ' Constructor - this procedure gets called when an instance of the class is created.
    Public Sub New()
        c_intCardID = 0
        c_strErrorMsg = "No errors."
        c_blnError = False
        c_numErrors = 0
        c_blnConnected = False
    End Sub

    ' Set the ID of the K8055 card that we will be connected to.
    ' Card id must be between 0 and 3. Note, the cards address
    ' is set by changing the position of the cards jumpers.
    Public Property CardID() As Integer
        Get
            CardID = c_intCardID
        End Get
        Set(ByVal intValue As Integer)
            ' Any value is stored; Connect_Cards passes it unchanged to Connect and OpenDevice.
            c_intCardID = intValue
        End Set
    End Property
    ''' <summary>
    ''' Restores the constructor's error state, so HasErrors, NumErrors and ErrorMesage start
    ''' afresh.
    ''' </summary>
    Public Sub ResetErrors()
        c_strErrorMsg = "No errors."
        c_blnError = False
        c_numErrors = 0
    End Sub
    ' Stores the most recent error message.
    Public ReadOnly Property ErrorMesage() As String
        Get
            ErrorMesage = c_strErrorMsg
        End Get
    End Property

    Public ReadOnly Property NumErrors() As Integer
        Get
            NumErrors = c_numErrors
        End Get
    End Property
    Public ReadOnly Property HasErrors() As Boolean
        Get
            HasErrors = c_blnError
        End Get
    End Property

    ''' <summary>
    ''' Shared error sink for the I/O methods: raises the flag, increments the count and overwrites
    ''' the message.
    ''' </summary>
    Private Sub set_error(ByVal strErrorMessage As String)
        c_blnError = True
        c_numErrors += 1 ' Increment the error counter
        c_strErrorMsg = strErrorMessage ' Save the last error message


    End Sub

    ''' <summary>
    ''' Each card has outputs 1 to 8, so valid numbers are 1–8, 11–18, 21–28 and 31–38; for example
    ''' 23 gives card 2 and output 23 - 2*10 = 3. Numbers such as 0, 9 or 19 are recorded, logged
    ''' and nothing is written.
    ''' </summary>
    Public Sub DigitalSet(ByVal intChannel As Integer)
        Dim intCardID As Integer
        ' Set a digital output
        Select Case intChannel
            Case 1 To 8
                intCardID = 0
            Case 11 To 18
                intCardID = 1
            Case 21 To 28
                intCardID = 2
            Case 31 To 38
                intCardID = 3
            Case Else
                set_error("K8055, Invalid digital output channel " & intChannel)
                ModLogging.Log("K8055, DigitalSet, Invalid digital output channel " & intChannel, "Routine DigitalSet", "E")
                Exit Sub
        End Select
        ' The DLL acts on its current card, so selection must come first; a failed selection is
        ' recorded but the write still goes ahead.
        SelectK8055_Card(intCardID)
        'Write to the K8055
        SetDigitalChannel(intChannel - intCardID * 10)
    End Sub


    ''' <summary>
    ''' Records an error when SetCurrentDevice returns an ID other than the one requested. Every
    ''' channel method calls this before its DLL call, and the ByRef argument is not changed here.
    ''' </summary>
    Public Sub SelectK8055_Card(ByRef intCardID As Integer)
        If SetCurrentDevice(intCardID) <> intCardID Then
            set_error("Failed to select K8055 card (ID = " & intCardID & ").")
        End If
    End Sub
    ''' <summary>
    ''' Same decoding as DigitalSet, so 38 clears output 8 of card 3, but a bad number is only
    ''' recorded, not logged.
    ''' </summary>
    Public Sub DigitalClear(ByVal intChannel As Integer)
        Dim intCardID As Integer

        Select Case intChannel
            Case 1 To 8
                intCardID = 0
            Case 11 To 18
                intCardID = 1
            Case 21 To 28
                intCardID = 2
            Case 31 To 38
                intCardID = 3
            Case Else
                set_error("K8055, Invalid digital output channel " & intChannel)
                Exit Sub
        End Select

        SelectK8055_Card(intCardID)
        ClearDigitalChannel(intChannel - intCardID * 10)
    End Sub
    ''' <summary>
    ''' Each card has inputs 1 to 5, so valid numbers are 1–5, 11–15, 21–25 and 31–35; a bad number
    ''' returns False, the same as an input that reads off, so check HasErrors.
    ''' </summary>
    Public Function DigitalGet(ByVal intChannel As Integer) As Boolean
        'Returns state of digital input channel

        Dim intCardID As Integer
        Select Case intChannel
            Case 1 To 5
                intCardID = 0
            Case 11 To 15
                intCardID = 1
            Case 21 To 25
                intCardID = 2
            Case 31 To 35
                intCardID = 3
            Case Else
                set_error("K8055, Invalid digital input channel " & intChannel)
                Return False
        End Select
        SelectK8055_Card(intCardID)
        DigitalGet = False
        If ReadDigitalChannel(intChannel - intCardID * 10) Then DigitalGet = True
    End Function
    ''' <summary>
    ''' Selects no card, so it sets all outputs on whichever card the DLL currently has selected.
    ''' </summary>
    Public Sub DigitalSetAll()
        SetAllDigital()
    End Sub

    ''' <summary>
    ''' Two analog inputs per card give valid numbers 1–2, 11–12, 21–22 and 31–32; for example 12
    ''' reads channel 2 of card 1. A bad number returns -1 after recording an error.
    ''' </summary>
    Public Function AnalogGet(ByVal intChannel As Integer) As Integer
        Dim intCardID As Integer
        Select Case intChannel
            Case 1 To 2
                intCardID = 0
            Case 11 To 12
                intCardID = 1
            Case 21 To 22
                intCardID = 2
            Case 31 To 32
                intCardID = 3
            Case Else
                set_error("K8055, Invalid analog input channel " & intChannel)
                Return -1
        End Select

        SelectK8055_Card(intCardID)
        Return ReadAnalogChannel(intChannel - intCardID * 10)
    End Function
    ''' <summary>
    ''' Same channel ranges as AnalogGet; Data reaches OutputAnalogChannel unchecked.
    ''' </summary>
    Public Sub AnalogPut(ByVal intChannel As Integer, ByVal Data As Integer)

        Dim intCardID As Integer

        Select Case intChannel
            Case 1 To 2
                intCardID = 0
            Case 11 To 12
                intCardID = 1
            Case 21 To 22
                intCardID = 2
            Case 31 To 32
                intCardID = 3
            Case Else
                set_error("K8055, Invalid analog output channel " & intChannel)
                Exit Sub
        End Select


        SelectK8055_Card(intCardID)
        OutputAnalogChannel(intChannel - intCardID * 10, Data)

    End Sub

    Public Function DLLVersion() As String
        Dim intMajor As Integer
        Dim intMinor As Integer
        Dim intPatch As Integer
        Dim intBuild As Integer
        Dim intTmp As Integer
        Dim strVersion As String

        strVersion = ""
        intTmp = Version()
        intMajor = intTmp \ &H1000000
        intMinor = (intTmp \ &H10000) And &HFF
        intPatch = (intTmp \ &H100) And &HFF
        intBuild = intTmp And &HFF
        strVersion = intMajor & "." & intMinor & "." & intPatch & "." & intBuild
        Return strVersion

    End Function
    ''' <summary>
    ''' Returns True only when OpenDevice yields a card ID from 0 to 3; the outcome goes to the
    ''' message field alone, leaving HasErrors and NumErrors untouched.
    ''' </summary>
    Public Function Connect(ByVal intCardID As Integer) As Boolean
        'Try and connect to the K8055 card.
        Connect = False

        Dim Result As Integer
        'First select the card
        Result = OpenDevice(intCardID)

        Select Case Result
            Case 0 To 3
                c_strErrorMsg = "Card " & Str(Result) & " connected"
            Case -1
                c_strErrorMsg = "Card " & Str(intCardID) & " not found"
            Case -2
                ' Str gives a non-negative number a leading space, so Mid from position 2 takes
                ' its first digit; card 2 gives "K8055E2.EXE not found".
                c_strErrorMsg = "K8055E" & Mid(Str(intCardID), 2, 1) & ".EXE not found"
            Case Else
                c_strErrorMsg = "K8055 Unexpected result from OpenDevice : " & Result & "."
        End Select
        If Result >= 0 And Result < 4 Then
            Connect = True
        End If
    End Function

    Public Function Disconnect() As Boolean
        Disconnect = False

        CloseDevice()
        Disconnect = True

    End Function

End Class
