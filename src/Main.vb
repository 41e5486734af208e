Public Class Main

    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' DataReceived runs off the UI thread and writes straight into text boxes and
        ' numEEPROMValue; this setting is what lets those writes go through without an exception.
        Control.CheckForIllegalCrossThreadCalls = False 'for our sample code we will allow cross thread calls on our form

        cmbCommand.Items.Add("Short Ping")
        cmbCommand.Items.Add("Long Ping")
        cmbCommand.Items.Add("Read Node EEPROM")
        cmbCommand.Items.Add("Write Node EEPROM")
        cmbCommand.Items.Add("Initiate Sleep Mode")
        cmbCommand.Items.Add("Stop Node")
        cmbCommand.Items.Add("Arm Node")
        cmbCommand.Items.Add("Trigger Armed Datalogging")
        cmbCommand.Items.Add("Download Page")
        cmbCommand.Items.Add("Erase Session Data")
        cmbCommand.Items.Add("Initiate Real-Time Streaming")
        cmbCommand.Items.Add("Initiate Low Duty Cycle")
        cmbCommand.Items.Add("Initiate Synchronized Sampling")
        cmbCommand.Items.Add("Read Single Sensor")
        cmbCommand.Items.Add("Auto-Balance Channel")
        cmbCommand.Items.Add("Node Discovery")
        ' Selecting the first entry means a Send click always finds a known command.
        cmbCommand.SelectedItem = cmbCommand.Items(0)

        cmbDecHex.Items.Add("Decimal")
        cmbDecHex.Items.Add("Hex")
        cmbDecHex.SelectedItem = cmbDecHex.Items(0)

        txtEvents.Text = "Sample code demonstrating node commands and responses..."
        txtEvents.Text = txtEvents.Text & vbCrLf & "We strongly recommend that you follow along in the Data Communications Protocol manual as you run each of these sample commands."



    End Sub

    Private Sub btnSendCommand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendCommand.Click
        ' Also removes the hint written by cmbCommand_SelectedIndexChanged.
        txtEvents.Text = "" 'clear text in events text box
        txtCommandSent.Text = "" 'clear text in command sent text box
        txtResponseReceived.Text = "" 'clear text in response received text box

        ' These strings must match the items added in Main_Load exactly; DataReceived compares
        ' against the same strings.
        If cmbCommand.Text = "Short Ping" Then
            Short_Ping() 'those commands that have their own function
        ElseIf cmbCommand.Text = "Long Ping" Then
            Long_Ping()
        ElseIf cmbCommand.Text = "Read Node EEPROM" Then
            Read_Node_EEPROM()
        ElseIf cmbCommand.Text = "Write Node EEPROM" Then
            Write_Node_EEPROM()
        ElseIf cmbCommand.Text = "Initiate Sleep Mode" Then
            Initiate_Sleep_Mode()
        ElseIf cmbCommand.Text = "Stop Node" Then
            Stop_Node()
        ElseIf cmbCommand.Text = "Arm Node" Then
            Arm_Node()
        ElseIf cmbCommand.Text = "Trigger Armed Datalogging" Then
            Trigger_Armed_Datalogging()
        ElseIf cmbCommand.Text = "Download Page" Then
            Download_Page()
        ElseIf cmbCommand.Text = "Erase Session Data" Then
            Erase_Session_Data()
        ElseIf cmbCommand.Text = "Initiate Real-Time Streaming" Then
            Initiate_Real_Time_Streaming()
        ElseIf cmbCommand.Text = "Initiate Low Duty Cycle" Then
            Initiate_Low_Duty_Cycle()
        ElseIf cmbCommand.Text = "Initiate Synchronized Sampling" Then
            Initiate_Synchronized_Sampling()
        ElseIf cmbCommand.Text = "Read Single Sensor" Then
            Read_Single_Sensor()
        ElseIf cmbCommand.Text = "Auto-Balance Channel" Then
            ' The control allows channels 1 to 8, so 5 to 8 are refused here before any byte is
            ' sent.
            If numChannelNumber.Value > 4 Then
                EventHandler("Only channels 1 through 4 can be auto-balanced.")
                Exit Sub
            End If
            Auto_Balance_Channel()
        ElseIf cmbCommand.Text = "Node Discovery" Then
            Node_Discovery()
        End If

    End Sub


    ''' <summary>
    ''' Each message goes on a new line below the existing text. The return value is always False
    ''' and is never used.
    ''' </summary>
    Private Function EventHandler(ByVal MyEvent As String) As Boolean
        txtEvents.Text = txtEvents.Text & vbCrLf & MyEvent 'add event to event textbox

        Return Nothing
    End Function

    ''' <summary>
    ''' Str puts a leading space before non-negative numbers, so decimal output has two spaces
    ''' between values. In hex, values under 16 are padded, so 10 shows as "0A"; a byte never needs
    ''' more than two hex digits.
    ''' </summary>
    Private Function ParseArray(ByVal CommandOrResponse As String, ByVal arrParse() As Byte) As Boolean
        Dim iCounter As Integer 'simple counter
        Dim iUpperBoundOfArray As Integer 'upper bound of byte array, used by both For...Next loops
        Dim strParse As String = "" 'parse string
        Dim strLen1Hex As String = "" 'used for byte values less than 16, "0" is concatenated to the beginning of the hex string so the result is still two digits

        If cmbDecHex.Text = "Decimal" Then 'if user wants to convert all bytes to decimal, do it!
            iUpperBoundOfArray = UBound(arrParse)
            For iCounter = 0 To iUpperBoundOfArray
                strParse = strParse & " " & Str(arrParse(iCounter))
            Next
        ElseIf cmbDecHex.Text = "Hex" Then 'if user wants to convert all bytes to hex, do it!
            iUpperBoundOfArray = UBound(arrParse)
            For iCounter = 0 To iUpperBoundOfArray
                If Len(Hex(arrParse(iCounter))) = 1 Then 'if the length of the hex conversion of a byte is only 1, then put a 0 in front of what would otherwise be a one digit hex value
                    strLen1Hex = "0" & Hex(arrParse(iCounter))
                    strParse = strParse & " " & strLen1Hex
                Else
                    strParse = strParse & " " & Hex(arrParse(iCounter))
                End If
            Next
        End If

        ' Any string other than "Command" or "Response" formats the bytes but shows them nowhere.
        If CommandOrResponse = "Command" Then 'parse out the command bytes to the user
            txtCommandSent.Text = strParse
        ElseIf CommandOrResponse = "Response" Then 'parse out the response bytes to the user
            txtResponseReceived.Text = strParse
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Raised on a serial-port worker thread once ReceivedBytesThreshold bytes are waiting. It
    ''' reads everything buffered in one pass and then closes the port, so only the first batch
    ''' after a command is decoded.
    ''' </summary>
    Private Sub SerialPort1_DataReceived(ByVal sender As System.Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        On Error GoTo L0
        'READER NOTE! When sending/receiving serial port information, we will always use a byte array; while the integers in the byte array may be smaller than
        '64000ish, I have found that any calculations of 64000ish and higher cause the returned values to error on the high side. Therefore, I am only sending/receiving data using
        '1 byte integers (between 0 and 255)

        'READER NOTE! WE STRONGLY recommend following the commands and responses as they are described in the Data Communications Protocol manual.

        'All code needed to receive all bytes from base station is contained in this sub routine; insures that all response bytes are captured so we do not get an error. At bottom of function,
        'we jump into "L0" which is one line of code used to error properly

        'determine the number of total bytes still needing to be read from the serial port
        UpperLimitOfArray = Me.SerialPort1.BytesToRead - 1

        'dimension global arrBytes as of the total number of bytes held in the serial port buffer
        ReDim arrBytes(UpperLimitOfArray)

        'read the bytes counted above off serial port and store in arrBytes
        Me.SerialPort1.Read(arrBytes, 0, UpperLimitOfArray + 1)

        ' Each command function opens the port itself, so it must be closed once the reply is in.
        ' Opening a port that is already open raises an error, which sends that command to its L0
        ' block.
        Me.SerialPort1.Close() 'closing a serial port that is already closed does not raise an error

        ' If nothing was buffered, BytesToRead was 0, so the array above was sized with upper
        ' bound -1 and is empty; stop before any index is read.
        If UBound(arrBytes) = -1 Then
            EventHandler("No bytes returned")
            Exit Sub
        End If

        ParseArray("Response", arrBytes) 'function that takes a string to tell the program to change either the command or response string as well as a byte array with which to
        'prepare the proper string; see description above function to get more information on function

        'SHORT PING COMMAND RESPONSE
        If cmbCommand.Text = "Short Ping" Then
            'INSURE SHORT PING COMMAND _RESPONSE_ BYTES WERE RETURNED CORRECTLY
            'short ping response only returns one byte of information
            'upper bound of the byte array which stores our response values should be equal to 0
            'byte 0 should be equal to 2
            If UBound(arrBytes) = 0 And arrBytes(0) = 2 Then
                EventHandler("Response successful!")
            Else
                EventHandler("Response failed!")
            End If
        ElseIf cmbCommand.Text = "Long Ping" Then
            'INSURE LONG PING COMMAND _RESPONSE_ BYTES WERE RETURNED CORRECTLY
            'long ping response will return thirteen bytes of information, response is described in detail in DCP manual
            'the function CheckSum is used to insure the checksum matches the response bytes for the data points
            If UBound(arrBytes) = 12 And CheckSum(arrBytes) = True Then
                EventHandler("Response successful!")
                EventHandler("LQI: " & Str(arrBytes(9))) 'payload link quality indicator
                EventHandler("Base Station RSSI: " & Str(CalcRSSI(arrBytes(10))) & " dBm") 'calculate the base station RSSI value and display
            Else
                EventHandler("Response failed!")
            End If
        ElseIf cmbCommand.Text = "Read Node EEPROM" Then
            'INSURE READ NODE EEPROM COMMAND _ RESPONSE_ BYTES WERE RETURNED CORRECTLY
            'read node eeprom response will return thirteen bytes of information, response is described in detail in DCP manual
            'the function CheckSum is used to insure the checksum matches the eeprom value
            If UBound(arrBytes) = 12 And CheckSum(arrBytes) = True Then
                EventHandler("Response successful!")
                ' Bytes 7 and 8 hold the value most significant byte first: 1 and 44 give 300. The
                ' largest result, 65535, fits the control's maximum.
                numEEPROMValue.Value = (arrBytes(7) * 256) + arrBytes(8) 'display the eeprom value from the node in the EEPROM value numericupdown control
                EventHandler("LQI: " & Str(arrBytes(9))) 'payload link quality indicator
                EventHandler("Base Station RSSI: " & Str(CalcRSSI(arrBytes(10))) & " dBm") 'calculate the base station RSSI value and display
            Else
                EventHandler("Response failed!")
            End If
        ElseIf cmbCommand.Text = "Write Node EEPROM" Then
            'INSURE WRITE NODE EEPROM COMMAND _RESPONSE_ BYTES WERE RETURNED CORRECTLY
            'write node eeprom response will return thirteen bytes of information, response is described in detail in DCP manual
            'the function CheckSum is used to insure the checksum matches the eeprom value
            If UBound(arrBytes) = 12 And CheckSum(arrBytes) = True Then
                EventHandler("Response successful!")
                EventHandler("LQI: " & Str(arrBytes(9))) 'payload link quality indicator
                EventHandler("Base Station RSSI: " & Str(CalcRSSI(arrBytes(10))) & " dBm") 'calculate the base station RSSI value and display
            Else
                EventHandler("Response failed!")
            End If
        ElseIf cmbCommand.Text = "Initiate Sleep Mode" Then
            'DO NOTHING, STATUS CAN'T BE CONFIRMED BY THE BASE STATION
        ElseIf cmbCommand.Text = "Stop Node" Then
            'INSURE STOP NODE _RESPONSE_ COMMAND BYTES WERE RETURNED CORRECTLY
            If UBound(arrBytes) = 2 And arrBytes(1) = 144 And arrBytes(2) = 1 Then
                EventHandler("Response successful!")
            Else
                EventHandler("Response failed!")
            End If
        ElseIf cmbCommand.Text = "Arm Node" Then
            'INSURE ARM NODE COMMAND _RESPONSE_ BYTES WERE RETURNED CORRECTLY
            'Arm node response will return fourteen bytes of information, response is described in detail in DCP manual
            'the function CheckSum is used to insure the checksum matches the response bytes for the data points
            If UBound(arrBytes) = 13 And CheckSum(arrBytes) = True Then
                EventHandler("Response successful!")
                EventHandler("LQI: " & Str(arrBytes(9))) 'payload link quality indicator
                EventHandler("Base Station RSSI: " & Str(CalcRSSI(arrBytes(10))) & " dBm") 'calculate the base station RSSI value and display
            Else
                EventHandler("Response failed!")
            End If
        ElseIf cmbCommand.Text = "Trigger Armed Datalogging" Then
            'DO NOTHING, STATUS CAN'T BE CONFIRMED BY THE BASE STATION
        ElseIf cmbCommand.Text = "Download Page" Then
            'INSURE DOWNLOAD PAGE _RESPONSE_ COMMAND BYTES WERE RETURNED CORRECTLY
            If UBound(arrBytes) = 266 And SimpleCheckSum(arrBytes) = True Then
                EventHandler("Response successful!")
                EventHandler(MakeDataPoints(arrBytes)) 'function to make 132 16 bit data points
            Else
                EventHandler("Response failed!")
            End If
        ElseIf cmbCommand.Text = "Erase Session Data" Then
            ' A single byte equal to 6, the same value as the first byte sent by
            ' Erase_Session_Data.
            If UBound(arrBytes) = 0 And arrBytes(0) = 6 Then
                EventHandler("Response successful!")
            Else
                EventHandler("Response failed!")
            End If
        ElseIf cmbCommand.Text = "Initiate Real-Time Streaming" Then
            'INSURE INITIATE REAL-TIME STREAMING _RESPONSE_ COMMAND BYTES WERE RETURNED CORRECTLY
            'for most nodes, a response isn't returned
            EventHandler("Response successful!")
        ElseIf cmbCommand.Text = "Initiate Low Duty Cycle" Then
            'INSURE INITIATE LOW DUTY CYCLE _RESPONSE_ COMMAND BYTES WERE RETURNED CORRECTLY
            'Low duty cycle response will return nineteen bytes of information, response is described in detail in DCP manual
            'the function CheckSum is used to insure the checksum matches the response bytes for the data points
            If UBound(arrBytes) = 18 And CheckSum(arrBytes) = True Then
                EventHandler("Response successful!")
                EventHandler(vbCrLf & "Just the first Low Duty Cycle packet was trapped and displayed; cycle the power on the node, issue Stop command, etc. to stop Low Duty Cycle.")
            Else
                EventHandler("Response failed!")
            End If
        ElseIf cmbCommand.Text = "Initiate Synchronized Sampling" Then
            'INSURE INITIATE SYNCHRONIZED SAMPLING _RESPONSE_ COMMAND BYTES WERE RETURNED CORRECTLY
            'Since the _RESPONSE_ bytes contain the time needed to specify the Synchronized Sampling phase, the data samples
            'are not actually sent by the wireless node until the current sample period and the specified Synchronized Sampling
            'phase have expired.
            If UBound(arrBytes) = 12 And arrBytes(1) = 7 And CheckSum(arrBytes) = True Then
                EventHandler("Response successful!")
                EventHandler(vbCrLf & "Synchronized Sampling data packets are now being sent by the node; cycle the power on the node, issue Stop command, etc. to stop Synchronized Sampling")
            Else
                EventHandler("Response failed!")
            End If
        ElseIf cmbCommand.Text = "Read Single Sensor" Then
            'INSURE READ SINGLE SENSOR _RESPONSE_ BYTES WERE RETURNED CORRECTLY
            If UBound(arrBytes) = 4 And SimpleCheckSum(arrBytes) = True Then
                EventHandler("Response successful!")
                EventHandler(vbCrLf & "Sensor Value: " & Str((arrBytes(1) * 256) + arrBytes(2)))
            Else
                EventHandler("Response failed!")
            End If
        ElseIf cmbCommand.Text = "Auto-Balance Channel" Then
            'DO NOTHING, STATUS CAN'T BE CONFIRMED BY THE BASE STATION
        ElseIf cmbCommand.Text = "Node Discovery" Then
            'PERFORM CHECKSUM CALCULATION
            Dim arrCheckSum(12) As Byte 'checksum array to receive first 13 bytes of response array
            Dim iCounter As Integer
            'Fill thirteen bytes, we use this array for CheckSum calculation
            For iCounter = 0 To 12
                arrCheckSum(iCounter) = arrBytes(iCounter)
            Next

            'INSURE NODE DISCOVERY _RESPONSE_ BYTES WERE RETURNED CORRECTLY
            'node discovery response will return twenty six bytes of information, response is described in detail in DCP manual
            'the function CheckSum is used to insure the checksum matches the response bytes for the data points
            If UBound(arrBytes) = 25 And (arrBytes(1) And 8) = 0 And CheckSum(arrCheckSum) = True Then
                EventHandler("Response successful!")
                EventHandler(vbCrLf & "Node Address: " & Str((arrBytes(3) * 256) + arrBytes(4)))
                EventHandler("Radio Channel: " & Str(arrBytes(6)))
                EventHandler("Model Number: " & Str((arrBytes(7) * 256) + arrBytes(8)))
                EventHandler("LQI: " & Str(arrBytes(9))) 'payload link quality indicator
                EventHandler("Base Station RSSI: " & Str(CalcRSSI(arrBytes(10))) & " dBm") 'calculate the base station RSSI value and display
            Else
                EventHandler("Response failed!")
            End If
        End If

        ' Keeps a normal pass out of L0, which would otherwise close the port a second time and
        ' log an empty error.
        Exit Sub
L0:
        Me.SerialPort1.Close()
        EventHandler("Error Message: " & Err.Description)
    End Sub

    ''' <summary>
    ''' Sums the entries from index 2 through UBound-4 and compares the total with the last two
    ''' entries, read most significant byte first. For a 13-byte reply this sums indexes 2 to 8 and
    ''' checks it against 11 and 12, so 9 and 10 (LQI and RSSI) are outside the sum. Needs at least
    ''' two entries.
    ''' </summary>
    Private Function CheckSum(ByVal arrParse() As Byte) As Boolean 'used to calc checksum value for some communication
        Dim dblCheckSumTotal As Double 'checksum variable

        'cycle through bytes in data stream and add them to a total
        'checksum doesn't take in the first two bytes or the last four bytes
        Dim iCounter As Double
        For iCounter = 2 To UBound(arrParse) - 4
            dblCheckSumTotal = dblCheckSumTotal + arrParse(iCounter)
        Next

        'take value out of last two bytes and compare them to checksum total
        Dim dblLastTwoBytesInStream As Double
        dblLastTwoBytesInStream = (arrParse(UBound(arrParse) - 1) * 256) + arrParse(UBound(arrParse))

        ' Mod 65536 wraps the total to the 16 bits that two bytes can hold; a total of 65600 is
        ' compared as 64.
        If dblCheckSumTotal Mod 65536 = dblLastTwoBytesInStream Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function Short_Ping() As Boolean
        On Error GoTo L0
        ' Str returns " 3" with a leading space, and Trim is needed to form "COM3". Setting
        ' PortName while the port is still open throws, which lands in L0 and closes the port.
        Me.SerialPort1.PortName = "COM" & Trim(Str(Me.numCommPort.Value))
        ' DataReceived fires once this many bytes are waiting. Each command sets it to its
        ' expected reply length so that the whole reply is read in one pass; a smaller value can
        ' split a reply.
        Me.SerialPort1.ReceivedBytesThreshold = 1
        Me.SerialPort1.Open()

        'fill arrBytes
        ReDim arrBytes(2) 'short ping always has 3 bytes
        arrBytes(0) = 2 'short ping command
        ' The \ operator truncates. With / the quotient would be rounded when stored in a Byte, so
        ' 400/256 = 1.56 would become 2. Address 300 gives bytes 1 and 44; the maximum, 65534,
        ' gives 255 and 254.
        arrBytes(1) = Me.numNodeAddress.Value \ 256
        arrBytes(2) = Me.numNodeAddress.Value Mod 256

        Me.SerialPort1.Write(arrBytes, 0, 3)
        ParseArray("Command", arrBytes)

        ' Exit Function keeps the normal path out of the L0 block; the function then returns
        ' False.
        Exit Function
L0:
        Me.SerialPort1.Close()
        EventHandler("Error Message: " & Err.Description)

        Return Nothing
    End Function

    Private Function Long_Ping() As Boolean
        On Error GoTo L0
        Dim iCounter As Double
        Dim dblCheckSumTotal As Double
        Me.SerialPort1.PortName = "COM" & Trim(Str(Me.numCommPort.Value)) 'set serial port to correct com port (from num updown object)
        Me.SerialPort1.ReceivedBytesThreshold = 13
        Me.SerialPort1.Open() 'open the serial port

        'fill arrBytes
        ReDim arrBytes(9)
        arrBytes(0) = &HAA
        arrBytes(1) = &H5
        arrBytes(2) = &H0
        arrBytes(3) = Me.numNodeAddress.Value \ 256
        arrBytes(4) = Me.numNodeAddress.Value Mod 256
        arrBytes(5) = &H2
        arrBytes(6) = &H0
        arrBytes(7) = &H2

        'calc checksum
        For iCounter = 1 To 7
            dblCheckSumTotal = dblCheckSumTotal + arrBytes(iCounter)
        Next
        arrBytes(8) = dblCheckSumTotal \ 256
        arrBytes(9) = dblCheckSumTotal Mod 256

        Me.SerialPort1.Write(arrBytes, 0, 10)
        ParseArray("Command", arrBytes)

        Exit Function
L0:
        Me.SerialPort1.Close()
        EventHandler("Error Message: " & Err.Description)

        Return Nothing
    End Function

    Private Function Read_Node_EEPROM() As Boolean
        On Error GoTo L0
        Dim iCounter As Double
        Dim dblCheckSumTotal As Double
        Me.SerialPort1.PortName = "COM" & Trim(Str(Me.numCommPort.Value)) 'set serial port to correct com port (from num updown object)
        Me.SerialPort1.ReceivedBytesThreshold = 13
        Me.SerialPort1.Open() 'open the serial port

        'fill arrBytes
        ReDim arrBytes(11)
        arrBytes(0) = &HAA
        arrBytes(1) = &H5
        arrBytes(2) = &H0
        arrBytes(3) = Me.numNodeAddress.Value \ 256
        arrBytes(4) = Me.numNodeAddress.Value Mod 256
        arrBytes(5) = &H4
        arrBytes(6) = &H0
        arrBytes(7) = &H3
        arrBytes(8) = Me.numEEPROMAddress.Value \ 256 'MSB of eeprom address
        arrBytes(9) = Me.numEEPROMAddress.Value Mod 256 'LSB of eeprom address

        'calc checksum
        For iCounter = 1 To 9
            dblCheckSumTotal = dblCheckSumTotal + arrBytes(iCounter)
        Next
        arrBytes(10) = dblCheckSumTotal \ 256
        arrBytes(11) = dblCheckSumTotal Mod 256

        Me.SerialPort1.Write(arrBytes, 0, 12)
        ParseArray("Command", arrBytes)

        Exit Function
L0:
        Me.SerialPort1.Close()
        EventHandler("Error Message: " & Err.Description)

        Return Nothing
    End Function

    Private Function Write_Node_EEPROM() As Boolean
        On Error GoTo L0
        Dim iCounter As Double
        Dim dblCheckSumTotal As Double
        Me.SerialPort1.PortName = "COM" & Trim(Str(Me.numCommPort.Value)) 'set serial port to correct com port (from num updown object)
        Me.SerialPort1.ReceivedBytesThreshold = 13
        Me.SerialPort1.Open() 'open the serial port

        'fill arrBytes
        ReDim arrBytes(13)
        arrBytes(0) = &HAA
        arrBytes(1) = &H5
        arrBytes(2) = &H0
        arrBytes(3) = Me.numNodeAddress.Value \ 256
        arrBytes(4) = Me.numNodeAddress.Value Mod 256
        arrBytes(5) = &H6
        arrBytes(6) = &H0
        arrBytes(7) = &H4
        arrBytes(8) = Me.numEEPROMAddress.Value \ 256 'MSB of eeprom address
        arrBytes(9) = Me.numEEPROMAddress.Value Mod 256 'LSB of eeprom address
        arrBytes(10) = Me.numEEPROMValue.Value \ 256 'MSB of eeprom value
        arrBytes(11) = Me.numEEPROMValue.Value Mod 256 'LSB of eeprom value

        'calc checksum
        For iCounter = 1 To 11
            dblCheckSumTotal = dblCheckSumTotal + arrBytes(iCounter)
        Next
        arrBytes(12) = dblCheckSumTotal \ 256
        arrBytes(13) = dblCheckSumTotal Mod 256

        Me.SerialPort1.Write(arrBytes, 0, 14)
        ParseArray("Command", arrBytes)

        Exit Function
L0:
        Me.SerialPort1.Close()
        EventHandler("Error Message: " & Err.Description)

        Return Nothing
    End Function

    Private Function Initiate_Sleep_Mode() As Boolean
        On Error GoTo L0
        Me.SerialPort1.PortName = "COM" & Trim(Str(Me.numCommPort.Value)) 'set serial port to correct com port (from num updown object)
        ' ReceivedBytesThreshold is not set here, so the value left by the previous command still
        ' applies.
        Me.SerialPort1.Open()

        'fill arrBytes
        ReDim arrBytes(2)
        arrBytes(0) = &H32
        arrBytes(1) = Me.numNodeAddress.Value \ 256 'most significant byte of the node address which is set in the node address numericupdown
        arrBytes(2) = Me.numNodeAddress.Value Mod 256 'if all numerics were declared as unsigned 1 byte integers, then the arrays could be declared as byte arrays and since byte arrays
        'can hold values between 0 and 255 we don't need all of this manipulation-use the least significant byte of the node address which is set in the node address numericupdown

        Me.SerialPort1.Write(arrBytes, 0, 3)
        Me.SerialPort1.Close() 'no response to wait for
        ParseArray("Command", arrBytes)

        'no response for initiate sleep mode command(!)
        EventHandler("Command was sent!")
        EventHandler("There are no response bytes to this command.")

        Exit Function
L0:
        Me.SerialPort1.Close()
        EventHandler("Error Message: " & Err.Description)

        Return Nothing
    End Function

    Private Function Stop_Node() As Boolean
        On Error GoTo L0
        Dim iCounter As Double
        Dim dblCheckSumTotal As Double
        Me.SerialPort1.PortName = "COM" & Trim(Str(Me.numCommPort.Value)) 'set serial port to correct com port (from num updown object)
        Me.SerialPort1.ReceivedBytesThreshold = 3
        Me.SerialPort1.Open() 'open the serial port

        'fill arrBytes
        ReDim arrBytes(9)
        arrBytes(0) = &HAA
        arrBytes(1) = &HFE
        arrBytes(2) = &H0
        arrBytes(3) = Me.numNodeAddress.Value \ 256
        arrBytes(4) = Me.numNodeAddress.Value Mod 256
        arrBytes(5) = &H2
        arrBytes(6) = &H0
        arrBytes(7) = &H90

        'calc checksum
        For iCounter = 1 To 7
            dblCheckSumTotal = dblCheckSumTotal + arrBytes(iCounter)
        Next
        arrBytes(8) = dblCheckSumTotal \ 256
        arrBytes(9) = dblCheckSumTotal Mod 256

        Me.SerialPort1.Write(arrBytes, 0, 10)
        ParseArray("Command", arrBytes)

        Exit Function
L0:
        Me.SerialPort1.Close()
        EventHandler("Error Message: " & Err.Description)

        Return Nothing
    End Function

    ''' <summary>
    ''' Converts a raw byte to a signed value: 0 to 127 stay as they are, and 128 to 255 become
    ''' x-256. For example, 200 gives 72-128 = -56.
    ''' </summary>
    Private Function CalcRSSI(ByVal MyRSSI As Double) As Double
        If MyRSSI < 128 Then
            CalcRSSI = MyRSSI
        ElseIf MyRSSI >= 128 Then
            CalcRSSI = (MyRSSI Mod 128) - 128
        End If
    End Function

    Private Function Arm_Node() As Boolean
        On Error GoTo L0
        Dim iCounter As Double
        Dim dblCheckSumTotal As Double
        Me.SerialPort1.PortName = "COM" & Trim(Str(Me.numCommPort.Value)) 'set serial port to correct com port (from num updown object)
        Me.SerialPort1.ReceivedBytesThreshold = 14
        Me.SerialPort1.Open() 'open the serial port

        'fill arrBytes
        ReDim arrBytes(20)
        arrBytes(0) = &HAA
        arrBytes(1) = &H5
        arrBytes(2) = &H0
        arrBytes(3) = Me.numNodeAddress.Value \ 256
        arrBytes(4) = Me.numNodeAddress.Value Mod 256
        arrBytes(5) = &HD
        arrBytes(6) = &H0
        arrBytes(7) = &HD 'command
        arrBytes(8) = &H48 'H
        arrBytes(9) = &H65 'e
        arrBytes(10) = &H6C 'l
        arrBytes(11) = &H6C 'l
        arrBytes(12) = &H6F 'o
        arrBytes(13) = &H20 'space
        arrBytes(14) = &H57 'W
        arrBytes(15) = &H6F 'o
        arrBytes(16) = &H72 'r
        arrBytes(17) = &H6C 'l
        arrBytes(18) = &H64 'd

        'calc checksum
        For iCounter = 1 To 18
            dblCheckSumTotal = dblCheckSumTotal + arrBytes(iCounter)
        Next
        arrBytes(19) = dblCheckSumTotal \ 256
        arrBytes(20) = dblCheckSumTotal Mod 256

        Me.SerialPort1.Write(arrBytes, 0, 21)
        ParseArray("Command", arrBytes)

        Exit Function
L0:
        Me.SerialPort1.Close()
        EventHandler("Error Message: " & Err.Description)

        Return Nothing
    End Function

    Private Function Trigger_Armed_Datalogging() As Boolean
        On Error GoTo L0
        Dim iCounter As Double
        Dim dblCheckSumTotal As Double
        Me.SerialPort1.PortName = "COM" & Trim(Str(Me.numCommPort.Value)) 'set serial port to correct com port (from num updown object)
        ' ReceivedBytesThreshold is not set here either.
        Me.SerialPort1.Open()

        'fill arrBytes
        ReDim arrBytes(17)
        arrBytes(0) = &HAA
        arrBytes(1) = &H5
        arrBytes(2) = &H0
        arrBytes(3) = Me.numNodeAddress.Value \ 256
        arrBytes(4) = Me.numNodeAddress.Value Mod 256
        arrBytes(5) = &HA
        arrBytes(6) = &H0
        arrBytes(7) = &HE 'command
        'data for command
        arrBytes(8) = &H0
        arrBytes(9) = &H0
        arrBytes(10) = &H0
        arrBytes(11) = &H0
        arrBytes(12) = &H0
        arrBytes(13) = &H0
        arrBytes(14) = &H0
        arrBytes(15) = &H0
        'calc checksum
        For iCounter = 1 To 16
            dblCheckSumTotal = dblCheckSumTotal + arrBytes(iCounter)
        Next
        arrBytes(16) = dblCheckSumTotal \ 256
        arrBytes(17) = dblCheckSumTotal Mod 256

        Me.SerialPort1.Write(arrBytes, 0, 18)
        Me.SerialPort1.Close() 'no response to wait for
        ParseArray("Command", arrBytes)

        'no response for trigger armed datalogging command(!)
        EventHandler("Command was sent!")
        EventHandler("There are no response bytes to this command.")

        Exit Function
L0:
        Me.SerialPort1.Close()
        EventHandler("Error Message: " & Err.Description)

        Return Nothing
    End Function

    Private Function Download_Page() As Boolean
        On Error GoTo L0
        Me.SerialPort1.PortName = "COM" & Trim(Str(Me.numCommPort.Value)) 'set serial port to correct com port (from num updown object)
        ' 132 two-byte points plus 3 more bytes, 267 in all; DataReceived is not raised until that
        ' many bytes are waiting.
        Me.SerialPort1.ReceivedBytesThreshold = (132 * 2) + 3
        Me.SerialPort1.Open() 'open the serial port

        'fill arrBytes
        ReDim arrBytes(4)
        arrBytes(0) = &H5
        arrBytes(1) = Me.numNodeAddress.Value \ 256
        arrBytes(2) = Me.numNodeAddress.Value Mod 256
        ' The page number is at most 8191, so its high byte is at most 31.
        arrBytes(3) = Me.numPageNumber.Value \ 256
        arrBytes(4) = Me.numPageNumber.Value Mod 256

        Me.SerialPort1.Write(arrBytes, 0, 5)
        ParseArray("Command", arrBytes)

        Exit Function
L0:
        Me.SerialPort1.Close()
        EventHandler("Error Message: " & Err.Description)

        Return Nothing
    End Function

    Private Function SimpleCheckSum(ByVal arrParse() As Byte) As Boolean 'used to calc checksum value for some communication
        Dim dblCheckSumTotal As Double 'checksum variable

        'cycle through bytes in data stream and add them to a total
        'checksum doesn't take in the first byte and the last two bytes
        Dim iCounter As Double
        ' Sums everything except the first entry and the last two. For the 5-byte single-sensor
        ' reply only indexes 1 and 2 are summed: value bytes 8,0 give 2048, so bytes 3 and 4 must
        ' be 8,0.
        For iCounter = 1 To UBound(arrParse) - 2
            dblCheckSumTotal = dblCheckSumTotal + arrParse(iCounter)
        Next

        'take value out of last two bytes and compare them to checksum total
        Dim dblLastTwoBytesInStream As Double
        dblLastTwoBytesInStream = (arrParse(UBound(arrParse) - 1) * 256) + arrParse(UBound(arrParse))

        If dblCheckSumTotal Mod 65536 = dblLastTwoBytesInStream Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The parameter has no type, so it is an Object and its indexing is late-bound. The loop makes
    ''' 132 values from indexes 1 to 264, so it must only be called after the 267-byte length test.
    ''' </summary>
    Private Function MakeDataPoints(ByVal arrbytes) As String
        Dim MyString As String = vbCrLf & "132 Data Points: "
        Dim iCounter As Integer
        For iCounter = 1 To 263 Step 2
            'data points can be converted directly to integers from their byte values
            'note that data is sent MSB first
            MyString = MyString & " " & Str((arrbytes(iCounter) * 256) + arrbytes(iCounter + 1))
        Next

        Return MyString
    End Function

    Private Function Erase_Session_Data() As Boolean
        On Error GoTo L0
        Me.SerialPort1.PortName = "COM" & Trim(Str(Me.numCommPort.Value)) 'set serial port to correct com port (from num updown object)
        Me.SerialPort1.ReceivedBytesThreshold = 1
        Me.SerialPort1.Open()

        'fill arrBytes
        ReDim arrBytes(6)
        arrBytes(0) = &H6
        arrBytes(1) = Me.numNodeAddress.Value \ 256 'MSB of node address
        arrBytes(2) = Me.numNodeAddress.Value Mod 256 'LSB of node address
        arrBytes(3) = &H8
        arrBytes(4) = &H10
        arrBytes(5) = &HC
        arrBytes(6) = &HFF

        Me.SerialPort1.Write(arrBytes, 0, 7)
        ParseArray("Command", arrBytes)

        Exit Function
L0:
        Me.SerialPort1.Close()
        EventHandler("Error Message: " & Err.Description)

        Return Nothing
    End Function

    Private Function Initiate_Real_Time_Streaming() As Boolean
        On Error GoTo L0
        Me.SerialPort1.PortName = "COM" & Trim(Str(Me.numCommPort.Value)) 'set serial port to correct com port (from num updown object)
        ' 1020 bytes must arrive before DataReceived fires at all; with any other node setup the
        ' event may come late or never.
        Me.SerialPort1.ReceivedBytesThreshold = (255 * 4) 'this assumes real-time sampling mode is set to 8 consecutive sweeps
        'READER NOTE! In order start collecting Real-Time Streaming packets, the node's SamplingMode must be set to 8 consecutive sweeps.

        Me.SerialPort1.Open()

        'fill arrbytes
        ReDim arrBytes(2)
        arrBytes(0) = &H38
        arrBytes(1) = Me.numNodeAddress.Value \ 256 'MSB of node address
        arrBytes(2) = Me.numNodeAddress.Value Mod 256 'LSB of node address

        Me.SerialPort1.Write(arrBytes, 0, 3)
        ParseArray("Command", arrBytes)

        Exit Function
L0:
        Me.SerialPort1.Close()
        EventHandler("Error Message: " & Err.Description)

        Return Nothing
    End Function

    ''' <summary>
    ''' These hints replace the Events text; the next Send clears them.
    ''' </summary>
    Private Sub cmbCommand_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCommand.SelectedIndexChanged
        If cmbCommand.Text = "Initiate Real-Time Streaming" Then
            txtEvents.Text = "This sample expects that the node has one channel enabled and streaming sweeps have been set to 1000. If the node is configured differently, results will be other than expected."
        ElseIf cmbCommand.Text = "Initiate Low Duty Cycle" Then
            txtEvents.Text = "This sample expects that the node has one channel enabled, that the sampling rate is set to 1 sample every 15 seconds, and that the data type is 0x03. If the node is configured differently, results will be other than expected."
        ElseIf cmbCommand.Text = "Auto-Balance Channel" Then
            txtEvents.Text = "Only applicable to channels 1, 2, 3 and 4 on the V-Link and channel 1 on the SG-Link, SG-Link OEM and DVRT-Link."
        ElseIf cmbCommand.Text = "Node Discovery" Then
            txtEvents.Text = "Turn the node off, click the Send Command button, turn the node on."
        End If
    End Sub

    Private Function Initiate_Low_Duty_Cycle() As Boolean
        On Error GoTo L0
        Dim iCounter As Double
        Dim dblCheckSumTotal As Double
        Me.SerialPort1.PortName = "COM" & Trim(Str(Me.numCommPort.Value)) 'set serial port to correct com port (from num updown object)
        Me.SerialPort1.ReceivedBytesThreshold = 19
        Me.SerialPort1.Open() 'open the serial port

        'fill arrBytes
        ReDim arrBytes(9)
        arrBytes(0) = &HAA
        arrBytes(1) = &H5
        arrBytes(2) = &H0
        arrBytes(3) = Me.numNodeAddress.Value \ 256
        arrBytes(4) = Me.numNodeAddress.Value Mod 256
        arrBytes(5) = &H2
        arrBytes(6) = &H0
        arrBytes(7) = &H38

        'calc checksum
        For iCounter = 1 To 7
            dblCheckSumTotal = dblCheckSumTotal + arrBytes(iCounter)
        Next
        arrBytes(8) = dblCheckSumTotal \ 256
        arrBytes(9) = dblCheckSumTotal Mod 256

        Me.SerialPort1.Write(arrBytes, 0, 10)
        ParseArray("Command", arrBytes)

        Exit Function
L0:
        Me.SerialPort1.Close()
        EventHandler("Error Message: " & Err.Description)

        Return Nothing
    End Function

    Private Function Read_Single_Sensor() As Boolean
        On Error GoTo L0
        Me.SerialPort1.PortName = "COM" & Trim(Str(Me.numCommPort.Value)) 'set serial port to correct com port (from num updown object)
        Me.SerialPort1.ReceivedBytesThreshold = 5
        Me.SerialPort1.Open()

        'fill arrBytes
        ReDim arrBytes(4)
        arrBytes(0) = 3
        arrBytes(1) = Me.numNodeAddress.Value \ 256
        arrBytes(2) = Me.numNodeAddress.Value Mod 256
        arrBytes(3) = 1
        ' numChannelNumber is limited to 1..8, so the value always fits in one byte.
        arrBytes(4) = Me.numChannelNumber.Value

        Me.SerialPort1.Write(arrBytes, 0, 5)
        ParseArray("Command", arrBytes)

        Exit Function
L0:
        Me.SerialPort1.Close()
        EventHandler("Error Message: " & Err.Description)

        Return Nothing
    End Function

    Private Function Auto_Balance_Channel() As Boolean
        On Error GoTo L0
        Me.SerialPort1.PortName = "COM" & Trim(Str(Me.numCommPort.Value)) 'set serial port to correct com port (from num updown object)
        ' ReceivedBytesThreshold is not set here.
        Me.SerialPort1.Open()

        'fill arrBytes
        ReDim arrBytes(5)
        arrBytes(0) = &H62
        arrBytes(1) = Me.numNodeAddress.Value \ 256 'most significant byte of the node address
        arrBytes(2) = Me.numNodeAddress.Value Mod 256 'least significant byte of the node address
        arrBytes(3) = Me.numChannelNumber.Value
        arrBytes(4) = &H8
        arrBytes(5) = &H0

        Me.SerialPort1.Write(arrBytes, 0, 6)
        Me.SerialPort1.Close() 'no response to wait for
        ParseArray("Command", arrBytes)

        'no response for auto balance
        EventHandler("Command was sent!")
        EventHandler("There are no response bytes to this command.")

        Exit Function
L0:
        Me.SerialPort1.Close()
        EventHandler("Error Message: " & Err.Description)

        Return Nothing
    End Function

    Private Sub btnClearText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearText.Click
        txtEvents.Text = "" 'clear text in events text box
        txtCommandSent.Text = "" 'clear text in command sent text box
        txtResponseReceived.Text = "" 'clear text in response received text box
    End Sub

    ''' <summary>
    ''' Sends nothing. It only opens the port and waits for the 26-byte threshold to be reached by
    ''' bytes the node sends on its own.
    ''' </summary>
    Private Function Node_Discovery() As Boolean
        On Error GoTo L0
        Me.SerialPort1.PortName = "COM" & Trim(Str(Me.numCommPort.Value)) 'set serial port to correct com port (from num updown object)
        Me.SerialPort1.ReceivedBytesThreshold = 26
        Me.SerialPort1.Open()

        EventHandler("Awaiting node power on...")

        Exit Function
L0:
        Me.SerialPort1.Close()
        EventHandler("Error Message: " & Err.Description)

        Return Nothing
    End Function

    Private Function Initiate_Synchronized_Sampling() As Boolean
        On Error GoTo L0
        Dim iCounter As Double
        Dim dblCheckSumTotal As Double

        Me.SerialPort1.PortName = "COM" & Trim(Str(Me.numCommPort.Value)) 'set serial port to correct com port (from num updown object)
        Me.SerialPort1.ReceivedBytesThreshold = 13
        Me.SerialPort1.Open()

        'fill arrBytes
        ReDim arrBytes(9)
        arrBytes(0) = &HAA
        arrBytes(1) = &H5
        arrBytes(2) = &H0
        arrBytes(3) = Me.numNodeAddress.Value \ 256
        arrBytes(4) = Me.numNodeAddress.Value Mod 256
        arrBytes(5) = &H2
        arrBytes(6) = &H0
        arrBytes(7) = &H3B

        'calc checksum
        For iCounter = 1 To 7
            dblCheckSumTotal = dblCheckSumTotal + arrBytes(iCounter)
        Next
        arrBytes(8) = dblCheckSumTotal \ 256
        arrBytes(9) = dblCheckSumTotal Mod 256

        Me.SerialPort1.Write(arrBytes, 0, 10)
        ParseArray("Command", arrBytes)

        Exit Function
L0:
        Me.SerialPort1.Close()
        EventHandler("Error Message: " & Err.Description)

        Return Nothing
    End Function

    ''' <summary>
    ''' Odd values are reset to 0 rather than rounded: typing 7 gives 0, not 6. Setting Value here
    ''' raises this event again, but 0 is even, so it stops there.
    ''' </summary>
    Private Sub numEEPROMAddress_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numEEPROMAddress.ValueChanged
        'resets the eeprom address to 0 when an odd number is entered because eeprom addresses are two bytes
        If CLng(numEEPROMAddress.Value) And 1 Then numEEPROMAddress.Value = 0
    End Sub
End Class
