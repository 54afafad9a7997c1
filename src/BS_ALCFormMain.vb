Imports System.IO

Public Class BS_ALCFormMain

    ' The BS_AircraftListConfigurer utility makes it easy to change which columns are displayed 
    '   in the BaseStation Aircraft List and also in which order and to what width

    ' BS must be shutdown and re-started after an update for the changes to take effect

    ' This utility modifies the [AircraftListFieldManager] section in the Basestation.ini file

    '*******************************************************************************************
    ' Declarations
    '*******************************************************************************************

    ' Current version number
    Const BSAIRCRAFTLISTCONFIGURER_VERSION As String = "1.2"

    ' Maximum allowable number of Aircraft List columns
    Const MAXCOLUMNS As Short = 47

    ' Default location of the 'Basestation.ini' file for XP
    Const DEFAULTXPLOCATION As String = "C:\Program Files\Kinetic\Basestation"

    ' Default location of the Vista Virtual Store folder
    Const VISTAUSERFOLDER As String = "C:\Users"
    ''' <summary>
    ''' These folders are appended to "C:\Users\" plus the login name from GetUserName. The Program
    ''' Files (x86) form is tried first.
    ''' </summary>
    Const VISTAVIRTUALSTOREFOLDER32 As String = "\AppData\Local\VirtualStore\Program Files\Kinetic\Basestation"
    Const VISTAVIRTUALSTOREFOLDER64 As String = "\AppData\Local\VirtualStore\Program Files (x86)\Kinetic\Basestation"

    ' Position in the Aircraft List Table of the OperatorFlagCodeDescription entry
    Const OPERATORFLAGCODEINDEX As Short = 46

    ' Start of section header in the INI file to be processed
    Const AIRCRAFTLISTHEADER As String = "[AircraftListFieldManager]"

    ' Program name of BS
    Const BASESTATIONPROCESS As String = "BASESTATION"

    ''' <summary>
    ''' There is one entry per field, indexed by the field number in the file. Row is the text
    ''' between "=" and the first comma, written back unchanged. RowPos is the 1-based display
    ''' position, with 0 meaning not placed.
    ''' </summary>
    Structure AircraftColumnStructure
        ' Aircraft List column names
        Dim Description As String
        ' Aircraft List column sample aircraft data to be displayed in DataGridView1
        Dim Sample As String
        ' Flag to indicate if the aircraft list field was found in the INI file
        Dim FoundInINI As Boolean
        ' Row from the origioanl BaseStation.ini file
        Dim Row As String
        ' Physical position of column
        Dim RowPos As Short
        ' Boolean flag to control whether to show column or not
        Dim Show As Boolean
        ' Show Style of column
        Dim ShowStyle As String
        ' Sort Order (A/D)
        Dim SortAscending As String
        ' Column Width of Column
        Dim ColumnWidth As Short
    End Structure
    ''' <summary>
    ''' VB array bounds are upper bounds, so this declares slots 0 to 47. Loops here stop at
    ''' OPERATORFLAGCODEINDEX (46). MAXCOLUMNS is also the highest display position the
    ''' grid-building loop tries.
    ''' </summary>
    Dim AircraftColumns(MAXCOLUMNS) As AircraftColumnStructure

    ''' <summary>
    ''' These streams are fields rather than locals so that ProcessErrorMessage can close whichever
    ''' is open before ending.
    ''' </summary>
    Dim InputFileStream As System.IO.StreamReader
    Dim OutputFileStream As System.IO.StreamWriter

    Structure ErrorParameterStructure
        Dim ParamName As String
        Dim ParamValue As String
    End Structure
    ''' <summary>
    ''' The catch blocks fill these slots just before calling ProcessErrorMessage, which prints
    ''' slots 1 to 10.
    ''' </summary>
    Dim ErrorParameter(10) As ErrorParameterStructure

    ''' <summary>
    ''' Set in SaveButton_Click before WriteINIFile writes to it.
    ''' </summary>
    Dim TempINIfile As String

    ''' <summary>
    ''' True from form load until the end of ReadINIFile. While it is set, ItemCheck and the grid
    ''' column events ignore programmatic changes.
    ''' </summary>
    Dim LoadingCheckedListBox As Boolean

    ''' <summary>
    ''' Set by user checks, column moves and resizes, and by the ModeS fallback; cleared by a
    ''' successful save. Exit asks for confirmation while it is set.
    ''' </summary>
    Dim ChangeMade As Boolean

    '***************************************************************************************************
    '*                                                                                                 *
    '*                                    DEAL WITH EVENTS                                             *
    '*                                                                                                 *
    '***************************************************************************************************

    '***************************************************************************************************
    '*       EVENT          DESCRIPTION                                                                *
    '***************************************************************************************************
    '*  ExitButton.Click    If a change has been made but not saved then ask user if its intended to   *
    '*                      shut down without saving                                                   *
    '*                                                                                                 *
    '*                      Terminate this application                                                 *
    '*                                                                                                 *
    '***************************************************************************************************
    Private Sub ExitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click

        ' Input function return value MsgBox
        Dim ExitResponse As Short = 0

        If ChangeMade Then
            ' A change has been made but not saved so get confirmation from user to exit without saving
            ExitResponse = MsgBox("You have not Saved. " & _
                            vbCrLf & "Do you want to Exit without saving ?", vbYesNo, "BS Aircraft List Configurer")

            ' End stops the process at once, without running form closing events.
            If ExitResponse = vbYes Then
                End
            Else
                ' Answering No leaves the form open with its state unchanged.
                MsgBox("Use the 'Save' command to save your settings", MsgBoxStyle.Information, "BS Aircraft List Configurer")
            End If
        Else
            ' No changes made so just exit
            End
        End If

    End Sub
    '***************************************************************************************************
    '*       EVENT          DESCRIPTION                                                                *
    '***************************************************************************************************
    '*   MainForm.Load      Initialise form                                                           *
    '*                                                                                                *
    '***************************************************************************************************
    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' Give the main form a title
        Me.Text = "BS Aircraft List Configurer v" & BSAIRCRAFTLISTCONFIGURER_VERSION

        ' Set buttons and other elements of the form
        InputFile.Text = ""                 ' Delete any previous INI filename
        InputFile.Enabled = False           ' Will be enabled when INI file is selected
        SaveButton.Visible = True           ' Save button is always visible
        SaveButton.Enabled = False          ' Guard Save button until an INI file is read
        SelectINIFile.Enabled = False       ' Guard SelectINIFile button until user selects the type of input file
        ALCCheckedListBox1.Visible = True   ' List will be empty until the INI file is read
        ALCCheckedListBox1.Enabled = False  ' Select option not available until an INI file has been read
        ALCDataGridView1.Visible = True     ' Will be empty until INI file is read
        ALCDataGridView1.Enabled = False    ' Will be updated whenever the checked list box is change

        ChangeMade = False                  ' Set to false on startup

        ' Initialise the data table with all the Aircraft List fields
        AircraftColumns(0).Description = "ModeS"
        AircraftColumns(0).Sample = "400A90"
        AircraftColumns(1).Description = "Registration"
        AircraftColumns(1).Sample = "G-VNAP"
        AircraftColumns(2).Description = "SerialNo"
        AircraftColumns(2).Sample = "622"
        AircraftColumns(3).Description = "ICAOType"
        AircraftColumns(3).Sample = "A346"
        AircraftColumns(4).Description = "Callsign"
        AircraftColumns(4).Sample = "VIR900"
        AircraftColumns(5).Description = "Squawk"
        AircraftColumns(5).Sample = "0353"
        AircraftColumns(6).Description = "Track"
        AircraftColumns(6).Sample = "28.6"
        AircraftColumns(7).Description = "GroundSpeed"
        AircraftColumns(7).Sample = "460.0kts"
        AircraftColumns(8).Description = "Altitude"
        AircraftColumns(8).Sample = "FL350"
        AircraftColumns(9).Description = "VerticalRate"
        AircraftColumns(9).Sample = "0"
        AircraftColumns(10).Description = "Manufacturer"
        AircraftColumns(10).Sample = "Airbus SAS"
        AircraftColumns(11).Description = "PopularName"
        AircraftColumns(11).Sample = "Airbus"
        AircraftColumns(12).Description = "Type"
        AircraftColumns(12).Sample = "Airbus A340-642"
        AircraftColumns(13).Description = "GenericName"
        AircraftColumns(13).Sample = "A340"
        AircraftColumns(14).Description = "YearBuilt"
        AircraftColumns(14).Sample = "2005"
        AircraftColumns(15).Description = "Owner"
        AircraftColumns(15).Sample = "Virgin Atlantic Airways Ltd"
        AircraftColumns(15).ColumnWidth = 150           ' Override default width
        AircraftColumns(16).Description = "UserTag"
        AircraftColumns(16).Sample = "12345"
        AircraftColumns(17).Description = "Interested"
        AircraftColumns(17).Sample = "Y"
        AircraftColumns(18).Description = "Status"
        AircraftColumns(18).Sample = "*"
        AircraftColumns(19).Description = "State"
        AircraftColumns(19).Sample = "*"
        AircraftColumns(20).Description = "ShowTrail"
        AircraftColumns(20).Sample = "*"
        AircraftColumns(21).Description = "Flag"
        AircraftColumns(21).Sample = "Flag"
        AircraftColumns(22).Description = "Country"
        AircraftColumns(22).Sample = "United Kingdom"
        AircraftColumns(23).Description = "Latitude"
        AircraftColumns(23).Sample = "54.248"
        AircraftColumns(24).Description = "Longitude"
        AircraftColumns(24).Sample = "3.579"
        AircraftColumns(25).Description = "LastUpdateTime"
        AircraftColumns(25).Sample = "13:57:05"
        AircraftColumns(26).Description = "TimeTracked"
        AircraftColumns(26).Sample = "00:38:15"
        AircraftColumns(27).Description = "InfoURL"
        AircraftColumns(27).Sample = "http://www."
        AircraftColumns(28).Description = "PictureURL1"
        AircraftColumns(28).Sample = "url1"
        AircraftColumns(29).Description = "PictureURL2"
        AircraftColumns(29).Sample = "url2"
        AircraftColumns(30).Description = "PictureURL3"
        AircraftColumns(30).Sample = "url3"
        AircraftColumns(31).Description = "UserBool1"
        AircraftColumns(31).Sample = "Y"
        AircraftColumns(32).Description = "UserBool2"
        AircraftColumns(32).Sample = "Y"
        AircraftColumns(33).Description = "UserBool3"
        AircraftColumns(33).Sample = "Y"
        AircraftColumns(34).Description = "UserBool4"
        AircraftColumns(34).Sample = "Y"
        AircraftColumns(35).Description = "UserBool5"
        AircraftColumns(35).Sample = "Y"
        AircraftColumns(36).Description = "UserString1"
        AircraftColumns(36).Sample = "US1"
        AircraftColumns(37).Description = "UserString2"
        AircraftColumns(37).Sample = "US2"
        AircraftColumns(38).Description = "UserString3"
        AircraftColumns(38).Sample = "US3"
        AircraftColumns(39).Description = "UserString4"
        AircraftColumns(39).Sample = "US4"
        AircraftColumns(40).Description = "UserString5"
        AircraftColumns(40).Sample = "US5"
        AircraftColumns(41).Description = "UserInt1"
        AircraftColumns(41).Sample = "1"
        AircraftColumns(42).Description = "UserInt2"
        AircraftColumns(42).Sample = "2"
        AircraftColumns(43).Description = "UserInt3"
        AircraftColumns(43).Sample = "3"
        AircraftColumns(44).Description = "UserInt4"
        AircraftColumns(44).Sample = "4"
        AircraftColumns(45).Description = "UserInt5"
        AircraftColumns(45).Sample = "5"
        AircraftColumns(46).Description = "OperatorFlagCode"
        AircraftColumns(46).Sample = "Logo"

        ' Covers only slots 0 to 46. ReadINIFile sets the flag for each field it finds.
        For i As Short = 0 To OPERATORFLAGCODEINDEX
            ' Assume not there until the selected INI file is read
            AircraftColumns(i).FoundInINI = False
        Next

        ' Initialise the checklist box with all aircraft list fields
        LoadingCheckedListBox = True            ' Tell sub-programs that we are initialising the CheckedListBox
        ' LoadingCheckedListBox must be True before any item is added or checked, and it stays
        ' True through ReadINIFile.
        InitialiseCheckedListBox()

        ' Insert oinstructions messag einto the Instructions1 area
        Instructions1.Text = "" & vbCrLf & _
                        " 1. Select your installation type and then use the 'Select INI File' button to select the 'Basestation.ini' file." & vbCrLf & _
                        " 2. All fields currently in the Aircraft List will be 'checked' in the Aircraft List Fields."

        Instructions1.Text = Instructions1.Text & vbCrLf & _
                        " 3. All fields currently in the Aircraft List will be displayed in the Sample Aircraft List below in their current order" & vbCrLf & _
                        "     together with some sample data." & vbCrLf & _
                        " 4. The width of the columns in the Sample Aircraft List are the same as the current Aircraft List." & vbCrLf
        Instructions1.Text = Instructions1.Text & vbCrLf & _
                        " 5. To remove a column from the Aircraft List, un-check the column name in the Aircraft List Fields." & vbCrLf & _
                        " 6. To add a new column to the Aircraft List, check the column name in the Aircraft List Fields." & vbCrLf & _
                        "     The new column is added to the right hand side of the Sample Aircraft List so you may have to scroll to the right to see it" & vbCrLf & _
                        " 7. Although all fields can be displayed in the Aircraft List, due to a contraint in the Basestation software the following" & vbCrLf & _
                        "     fields will not display any data -" & vbCrLf & _
                        "     'SerialNo', 'InfoURL', 'PictureURL<1 to 3>, 'UserBool<1 to 5>, 'UserInt<1 to 5>' and 'UserString<1 to 5>'" & vbCrLf

        Instructions1.Text = Instructions1.Text & vbCrLf & _
                        " 8. To move a column in the Aircraft List from one position to another, left click the mouse on the column header text," & vbCrLf & _
                        "     keep the left button held down and drag it left or right until a thick vertical bar appears between the 2 columns " & vbCrLf & _
                        "     where you want to reposition the selected column. Release the left mouse button" & vbCrLf & _
                        " 9. It is also possible to modify the width of the columns in the Aircraft List although it may be easier to do this" & vbCrLf & _
                        "     while using Basestation when you have real data displayed." & vbCrLf & _
                        "     To adjust the column width, position the mouse at the right hand side of the column header text until" & vbCrLf & _
                        "     you get a '<->' symbol. Hold down the left mouse button and drag left or right to decrease or increase the column width." & vbCrLf

        Instructions1.Text = Instructions1.Text & vbCrLf & _
                        "10. Press the 'Save' button to save your new settings. A date stamped backup of the existing Basestation.ini is saved." & vbCrLf & _
                        "11. Exit and then restart Basestation."

        ' Clear the option buttons
        XPOption.Checked = False
        VistaOption.Checked = False
        NonStdOption.Checked = False

        ' Check if first usage or existing usage
        If Len(My.Settings.SelectedINILocation) > 0 Then
            'Existing usage - check and re-set previous option radio buttons
            If My.Settings.SelectedOption = "XPOption" Then
                XPOption.Checked = True
            Else
                ' Any stored value other than the two names tested here selects the non-standard
                ' option.
                If My.Settings.SelectedOption = "VISTAOption" Then
                    VistaOption.Checked = True
                Else
                    NonStdOption.Checked = True
                End If
            End If
            SelectINIFile.Enabled = True
        End If

        ' Set tool tips
        ALCToolTip1.SetToolTip(Me.ExitButton, "Exit / Shutdown the application without Saving")
        ALCToolTip1.SetToolTip(Me.SaveButton, "Save the current settings")
        ALCToolTip1.SetToolTip(Me.VistaOption, "For W7 / Vista - use this if Basestation is installed in the default location")
        ALCToolTip1.SetToolTip(Me.XPOption, "For XP - use this if Basestation is installed in the default location")
        ALCToolTip1.SetToolTip(Me.NonStdOption, "Use this if you installed Basestation in a non-default location")
        ALCToolTip1.SetToolTip(Me.SelectINIFile, "Select the current basestation.ini file")

        ' Display the form
        Me.Show()

        ' Do not allow the program to run if BaseStation is already running
        If BaseStationRunning() Then
            MsgBox("Basestation is running. Please shutdown Basestation and then re-start this application.", MsgBoxStyle.Exclamation, "BS Aircraft List Configurer")
            ' Cannot continue
            End
        End If

    End Sub

    ''' <summary>
    ''' Items are added in AircraftColumns index order, so a list position equals an array index
    ''' until ReadINIFile sets Sorted. CheckOnClick makes one click both select and toggle an item,
    ''' which ItemCheck relies on when it reads SelectedIndex.
    ''' </summary>
    Private Sub InitialiseCheckedListBox()
        ' Populate checked list box with all the aircraft list field names
        ALCCheckedListBox1.CheckOnClick = True
        ALCCheckedListBox1.Name = "CheckedListBox1"
        ALCCheckedListBox1.TabIndex = 1
        ALCCheckedListBox1.SelectionMode = SelectionMode.One
        ALCCheckedListBox1.ThreeDCheckBoxes = True

        For i As Short = 0 To OPERATORFLAGCODEINDEX
            ALCCheckedListBox1.Items.Add(AircraftColumns(i).Description, False)
        Next
    End Sub
    '***************************************************************************************************
    '*       EVENT          DESCRIPTION                                                                *
    '***************************************************************************************************
    '*  Select Input File  If an INI file already selected then ask user if they want to undo         *
    '*                      Browse for and select Input file, 'Basestation.ini'                        *
    '*                      Read Basestation.ini entries into text box.                                *
    '*                                                                                                 *
    '***************************************************************************************************
    Private Sub SelectINIFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectINIFile.Click

        ' Return value of MessageBox
        Dim Answer As Short = 0

        ' Flag set when a default INI file folder has been found
        Dim UserChoice As Boolean

        ' Windows user name
        Dim UserName As String = ""

        ' Current basestation.ini file location
        Dim UserFolder As String = ""

        Dim ErrorMessage As String = ""

        ' Set True only when a virtual store folder exists.
        UserChoice = False

        ' Use the default INI file location depending on the type of installation selection made

        ' First time usage, need to select installation type
        If Len(My.Settings.SelectedINILocation) = 0 Or _
            (My.Settings.SelectedOption = "XPOption" And XPOption.Checked = False) Or _
            (My.Settings.SelectedOption = "VISTAOption" And VistaOption.Checked = False) Or _
            (My.Settings.SelectedOption = "NONSTDOption" And NonStdOption.Checked = False) Then
            ' Not used before or option button has been changed 

            If XPOption.Checked Then
                ' Check are we running Basestation under XP and if so try for the default INI file location
                If My.Computer.FileSystem.DirectoryExists(DEFAULTXPLOCATION) Then
                    ALCOpenFileDialog1.InitialDirectory = DEFAULTXPLOCATION
                Else
                    ErrorMessage = "Basestation not located in the XP default C:\Program Files\Kinetic\Basestation" & vbCrLf & _
                                    "Browse for and select the 'Basestation.ini' file"
                    MsgBox(ErrorMessage, MsgBoxStyle.Information, "BS Aircraft List Configurer")
                    ALCOpenFileDialog1.InitialDirectory = "C:"
                End If
            End If

            If VistaOption.Checked Then
                ' Check are we running Basestation under W7 / Vista - either 32 or 64 bit
                If My.Computer.FileSystem.DirectoryExists(VISTAUSERFOLDER) Then
                    ' Get the User Name
                    UserName = GetUserName()
                    ' Try 64 bit Vista folder location default
                    UserFolder = VISTAUSERFOLDER & "\" & UserName & VISTAVIRTUALSTOREFOLDER64
                    If My.Computer.FileSystem.DirectoryExists(UserFolder) Then
                        ' ALC used in Vista Virtual Store
                        ALCOpenFileDialog1.InitialDirectory = UserFolder
                        ' The (x86) folder is tried first, so it is used when both folders exist.
                        UserChoice = True
                    End If
                    If Not UserChoice Then
                        ' Try 32 bit Vista folder location default
                        UserFolder = VISTAUSERFOLDER & "\" & UserName & VISTAVIRTUALSTOREFOLDER32
                        If My.Computer.FileSystem.DirectoryExists(UserFolder) Then
                            ' ALC used in Vista Virtual Store
                            ALCOpenFileDialog1.InitialDirectory = UserFolder
                            UserChoice = True
                        End If
                    End If
                End If
                ' Also reached when C:\Users does not exist.
                If Not UserChoice Then
                    ' Check are we running Basestation can not find the Vista default folder for the basestation.ini file
                    ErrorMessage = "Can not find Basestation.ini file in the w7 /Vista Virtual Store" & vbCrLf & _
                                    "Browse for and select the 'Basestation.ini' file"
                    MsgBox(ErrorMessage, MsgBoxStyle.Information, "BS Aircraft List Configurer")
                    ALCOpenFileDialog1.InitialDirectory = "C:"
                End If
            End If

            If NonStdOption.Checked Then
                ALCOpenFileDialog1.InitialDirectory = "C:"
            End If
        Else
            ' Already been used previously
            If My.Computer.FileSystem.DirectoryExists(My.Settings.SelectedINILocation) Then
                ALCOpenFileDialog1.InitialDirectory = My.Settings.SelectedINILocation
            Else
                ALCOpenFileDialog1.InitialDirectory = "C:"
            End If
        End If

        Try
            ' Open the file system dialog and select the 'Basestation.ini' file
            ' Uhas to be in the Program Files folder for W7 / Vista installations

            ' Set the filter for ini files (*.ini)
            ALCOpenFileDialog1.Filter = "BaseStation INI Files (*.ini)|*.ini"
            ' Set the filter index to the first filter
            ALCOpenFileDialog1.FilterIndex = 1
            ' Restore the directory to the previously selected 
            ALCOpenFileDialog1.RestoreDirectory = True
            ' Set the FileName to Null so that the filename of the INI file can be displayed
            ALCOpenFileDialog1.FileName = ""

            'Get filename from user
            If ALCOpenFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                InputFile.Text = ALCOpenFileDialog1.FileName
                InputFile.Enabled = True
            Else
                InputFile.Text = ""
                ' InputFile is left empty, so the block after the Try does nothing and the buttons
                ' keep their state.
                Exit Try                            ' Use cancelled so exit
            End If
        Catch ex As Exception
            ' Any exception from the dialog ends the program through ProcessErrorMessage.
            ErrorParameter(1).ParamName = "SelectINIFile"
            ErrorParameter(1).ParamValue = ALCOpenFileDialog1.FileName
            ProcessErrorMessage("SelectINIFile_Click", ex.Message, False, False)
        End Try
        '*******************************************************************

        ErrorMessage = ""

        ' Check if the selected filename is correct
        If Len(InputFile.Text) > 0 Then
            ' Has to be called 'Basestation.ini' and must be in the default location
            If UCase(My.Computer.FileSystem.GetName(InputFile.Text)) <> "BASESTATION.INI" Then
                ' Custom ini file name was returned
                ErrorMessage = "Selected input file '" & InputFile.Text & "' is not 'Basestation.ini'." & vbCrLf & _
                                "Do you want to use this file ?"
                ' The name check ignores case. Any other file name is used only after the user
                ' answers Yes.
                Answer = MsgBox(ErrorMessage, MsgBoxStyle.YesNo, "BS Aircraft List Configurer")
                ' Returning here leaves Select INI File enabled, so the user can pick another
                ' file.
                If Answer = vbNo Then
                    ' No so re-select
                    Exit Sub
                End If
            End If

            ' Valid Basestation.ini filename
            ReadINIFile()                               ' Get current settings from the Basestation.ini file

            ' Enable / Disable appropriate buttons
            SelectINIFile.Enabled = False               ' Deselect to ensure that SelectInfile_click is established once option selected again
            ' After a read, the file picker and the option buttons stay disabled for the rest of
            ' the run, so ReadINIFile and the list sort happen only once.
            ALCCheckedListBox1.Enabled = True           ' Allow aircraft list selection options
            ALCDataGridView1.Enabled = True             ' Show what user has configured
            SaveButton.Enabled = True                   ' Enable the save button
            XPOption.Enabled = False
            VistaOption.Enabled = False
            NonStdOption.Enabled = False
        End If

    End Sub
    '***************************************************************************************************
    '*        EVENT         DESCRIPTION                                                               *
    '***************************************************************************************************
    '*  ALCDataGridView1_ColumnDisplayIndexChanged    Flag that a change has been made to the display *
    '*  ALCDataGridView1_ColumnWidthDisplayChanged    positioning or column width                     *
    '***************************************************************************************************
    Private Sub ALCDataGridView1_ColumnDisplayIndexChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles ALCDataGridView1.ColumnDisplayIndexChanged

        ' This event also fires while ReadINIFile adds and sizes columns. The flag keeps those
        ' changes from counting as edits.
        If Not LoadingCheckedListBox Then
            ChangeMade = True
        End If

    End Sub

    Private Sub ALCDataGridView1_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles ALCDataGridView1.ColumnWidthChanged

        If Not LoadingCheckedListBox Then
            ChangeMade = True
        End If

    End Sub

    '******************************************************************************************************
    '*            EVENT           DECRIPTION                                                              *
    '******************************************************************************************************
    '*  Save                   Main processing routine                                                 *
    '*                         If a change has been made then                                          *
    '*                             Check to see that InputFile.txt and InputFile.INI exist             *
    '*                                                                                                 *
    '******************************************************************************************************
    Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click

        ' Control parameters for ColumnOrderNum conversion / renumbering process
        Dim ActualColumnOrderNum As Short = 0
        Dim LastColumnDisplayIndex As Short

        ' General purpose indexes
        Dim i As Short
        Dim j As Short
        Dim k As Short

        ' Used to generate a timestamp to be used in part of
        ' the backup filename, Basestations.YYYYMMDDHHMMSS.ini
        Dim dt1 As DateTime
        Dim dt2 As String

        Dim SavedMessage As String

        ' Used to count the actual number of columns displayed in the aircraft list
        Dim NumColumnsDisplayed As Short
        NumColumnsDisplayed = 0

        ' Lock the Save button so that user can not accidentaly press it again
        SaveButton.Text = "Saving ..."
        ' Both buttons stay locked while saving. Every early return below restores them; failures
        ' end the program instead.
        SaveButton.Enabled = False
        ExitButton.Enabled = False          ' Guard exit too

        ' At least one aircraft field, the Default ModeS has to be configured
        ' If no changes have been made then exit
        If Not ChangeMade Then
            MsgBox("No changes have been made.", MsgBoxStyle.Information, "BS Aircraft List Configurer")
            SaveButton.Text = "Save"
            SaveButton.Enabled = True
            ExitButton.Enabled = True
            Exit Sub
        End If

        ' Check that Basestation is not running
        If BaseStationRunning() Then
            Dim myString As String
            myString = "Basestation is running. No changes can be made while Basestation is running" & vbCrLf & _
                        "Please shutdown Basestation and then re-start this application."

            MsgBox(myString, MsgBoxStyle.Exclamation, "BS Aircraft List Configurer")

            ' Cannot continue
            End
        End If

        ' Check there are some fields displayed
        If ALCDataGridView1.ColumnCount = 0 Then
            MsgBox("No columns displayed", MsgBoxStyle.Exclamation, "BS Aircraft List Configurer")
            SaveButton.Text = "Save"
            SaveButton.Enabled = True
            ExitButton.Enabled = True
            Exit Sub
        End If

        '********************************************************************************************************
        '*                                  STEP 1                                                              *
        '*          Do a RowPos re-sequence for all Show fields                                                 *
        '********************************************************************************************************
        ' Use the 'DisplayIndex' in DataGridView1 to obtain the RowPos for the different columns shown

        ' Get a count of the number of columns shown - may not be all columns are shown
        For i = 0 To ALCDataGridView1.ColumnCount - 1
            ' Unchecking only hides a grid column, so ColumnCount also counts hidden columns and
            ' overstates what is shown.
            If ALCDataGridView1.Columns.Item(i).Visible Then NumColumnsDisplayed = NumColumnsDisplayed + 1
        Next

        ' Make sure that at least 1 aircraft column is shown
        If NumColumnsDisplayed = 0 Then
            MsgBox("No columns displayed", MsgBoxStyle.Exclamation, "BS Aircraft List Configurer")
            SaveButton.Text = "Save"
            SaveButton.Enabled = True
            ExitButton.Enabled = True            ' Allow exit to continue
            Exit Sub
        End If

        ' Initialise 
        ' The columnOrderNumbers of the DataGridView1 returned are used as the basis for renumbering
        ' so first make sure all RowPos = 0 
        ' They are only changed if a column has been found in the DataGridView
        For j = 0 To OPERATORFLAGCODEINDEX
            ' All positions are cleared first, so a position read from the file or set by
            ' ItemCheck never reaches the output. Only the grid's current state counts.
            AircraftColumns(j).RowPos = 0
            ' Save the found column in the datagridview, if any
            k = FindDataGridColumnIndex(j)

            ' -1 means the field was never added to the grid in this session. It is numbered after
            ' the visible columns by the loop below.
            If k = -1 Then
                ' Column not in DataGrid so dont save it and dont regress any other fields
                AircraftColumns(j).RowPos = 0
            Else
                ' If column is in DataGridView Show = True
                If ALCDataGridView1.Columns.Item(k).Visible Then
                    ' Re-sequence AircraftColumns.ColumnOrderNum entries here. Depends on all the options
                    '   not selected being placed on the far right of the datagridview and having a_
                    '   DisplayIndex > last selected field
                    ' Under normal conditions this should always be the case but if someone monkeyed about
                    '   with the column displayed order reverting the DisplayIndex back to the original
                    '   BS default order, then it possible that an option may not be the last in sequence

                    ' Save the last DisplayIndex number regardless of Visibility
                    ' Start a new count starting with the last DisplayIndex and correct if a hidden column is in front
                    ActualColumnOrderNum = 0
                    ' A visible column's position is its DisplayIndex, minus the hidden columns
                    ' whose DisplayIndex is not above it, plus one. Example: DisplayIndex 0
                    ' visible, 1 hidden, 2 visible and 3 visible give RowPos 1, 2 and 3, so
                    ' visible columns get 1 to N with no gaps wherever the hidden ones sit.
                    LastColumnDisplayIndex = ALCDataGridView1.Columns.Item(k).DisplayIndex

                    ' At least one, the 'ModeS' column should be selected
                    ' Find all columns that are not visible and renumber if less than the current displayIndex
                    ' Save the DisplayIndex temporarily
                    ActualColumnOrderNum = LastColumnDisplayIndex

                    ' Correct for a none visible column before this column
                    For i = 0 To ALCDataGridView1.ColumnCount - 1
                        ' Find any not visiible columns and reduce the order
                        ' NOTE not all the not visible columns need to be at the end of the sequence
                        If Not ALCDataGridView1.Columns.Item(i).Visible And ALCDataGridView1.Columns.Item(i).DisplayIndex <= LastColumnDisplayIndex Then
                            ' Is a hidden column that is either the same number or lower order number than LastDisplayIndex
                            ActualColumnOrderNum = ActualColumnOrderNum - 1
                        End If
                    Next i

                    ' Now all none displayed columns <= the  current DisplayIndex have ben factored
                    ' Update the ColumnOrderNum with the RowPos.

                    ' Renumeber AircraftColumn array with RowPos
                    '   NOTE The ColumDisplayIndex starts at 0 in DataGridColumns so we need to add 1 to the correct for a 1 start
                    AircraftColumns(j).RowPos = ActualColumnOrderNum + 1

                    ' Save the column width as well
                    AircraftColumns(j).ColumnWidth = ALCDataGridView1.Columns.Item(k).Width
                Else
                    ' Column not visible in DataGrid so dont save it but regress other displayed columns
                    AircraftColumns(j).RowPos = 0
                End If
            End If
        Next j

        ' Make sure that all the columns are displayed, otherwise reset RowPos to the next sequential number
        For i = 0 To OPERATORFLAGCODEINDEX
            ' Every field not visible in the grid, including fields never added to it, gets the
            ' next number after the visible ones, so all 47 entries leave with distinct RowPos
            ' values. Example: with 5 visible columns the hidden entries get 6, 7, 8 and so on, in
            ' array order. They are written with Show 0 and a non-zero position.
            If AircraftColumns(i).RowPos = 0 Then
                NumColumnsDisplayed = NumColumnsDisplayed + 1
                ' Actally added a new column
                AircraftColumns(i).RowPos = NumColumnsDisplayed
            End If
        Next i

        '*******************************************************************************************
        '*                           STEP 2 - PROCESS JOB TO BACKUP AND EDIT BASESTATION.INI FILE  *
        '*******************************************************************************************

        ' First time create a back up of the INI file as InputFileName_YYYYMMDDHHMMSS.ini
        ' Date timestamped filename for backup file
        dt1 = Now()
        ' The stamp has one-second resolution, and File.Copy with two arguments does not
        ' overwrite. A backup name that already exists makes the copy fail, and
        ' ProcessErrorMessage then ends the program before anything is written.
        dt2 = dt1.ToString("yyyyMMddHHmmss")

        ' Take off the .ini part from the input filename to make the basis for the backup filename
        Dim PrefixFilename As String
        ' Drops the last four characters, assuming a four-character ".ini" extension. Example:
        ' "C:\BS\Basestation.ini" becomes "C:\BS\Basestation", so the backup is
        ' "C:\BS\Basestation_yyyyMMddHHmmss.ini" beside the original.
        PrefixFilename = Strings.Left(InputFile.Text, Len(InputFile.Text) - 4)

        ' Copy the input files to Basestation.YYYYMMDDHHMMSS.ini
        Try
            ' ProcessErrorMessage always ends the program, so a failed backup stops the save
            ' before the temporary file is written or the original deleted.
            File.Copy(InputFile.Text, PrefixFilename & "_" & dt2 & ".ini")
        Catch eError1 As Exception
            ErrorParameter(1).ParamName = "InputFile.Text"
            ErrorParameter(1).ParamValue = InputFile.Text
            ErrorParameter(2).ParamName = "PrefixFilename"
            ErrorParameter(2).ParamValue = PrefixFilename
            ErrorParameter(3).ParamName = "DateTime"
            ErrorParameter(3).ParamValue = dt2
            ProcessErrorMessage("Save_Click - Copy input file to temporary file", eError1.Message, False, False)
        End Try

        'Direct the output to a temporary INI file
        TempINIfile = InputFile.Text & ".tmp"

        ' Write the fields in the INI file
        WriteINIFile()

        ' Delete the original INI file
        Try
            ' The original has to go first because File.Move does not replace an existing target.
            ' This line is reached only after the backup and the temporary file were both written,
            ' since any earlier failure ended the program.
            File.Delete(InputFile.Text)
        Catch eError2 As Exception
            ErrorParameter(1).ParamName = "InputFile.Text"
            ErrorParameter(1).ParamValue = InputFile.Text
            ProcessErrorMessage("Save_Click - Delete existing input file", eError2.Message, False, False)
        End Try

        ' Rename the temporary INI file as BaseStation.INI overiding an existing one
        Try
            ' If this fails, the original is already deleted. Its content survives in the
            ' timestamped backup, and the new content in the .tmp file.
            File.Move(TempINIfile, InputFile.Text)
        Catch eError3 As Exception
            ErrorParameter(1).ParamName = "TempINIfile"
            ErrorParameter(1).ParamValue = TempINIfile
            ErrorParameter(2).ParamName = "InputFile.Text"
            ErrorParameter(2).ParamValue = InputFile.Text
            ProcessErrorMessage("Save_Click - Move temporary file to original file", eError3.Message, False, False)
        End Try

        '**************************************************************************************************

        ' Amend form buttons
        SaveButton.Text = "Save"
        ' Select INI File and the option buttons stay disabled, so one run edits only the file it
        ' read.
        SaveButton.Enabled = True
        ExitButton.Enabled = True               ' Allow user to exit
        SelectINIFile.Enabled = False           ' Will be re-enabled if user selects a different location
        XPOption.Enabled = False
        VistaOption.Enabled = False
        NonStdOption.Enabled = False

        ' Cleared so that Exit no longer asks for confirmation.
        ChangeMade = False

        ' Save current location and option setting
        Dim UserFilename As String = My.Computer.FileSystem.GetName(InputFile.Text)
        ' Keeps the folder part of the path without the trailing separator. Example:
        ' "C:\BS\Basestation.ini" minus "Basestation.ini" and one more character gives "C:\BS".
        My.Settings.SelectedINILocation = Strings.Left(InputFile.Text, Len(InputFile.Text) - Len(UserFilename) - 1)
        ' These three strings must match the ones tested in MainForm_Load and SelectINIFile_Click.
        If XPOption.Checked Then
            My.Settings.SelectedOption = "XPOption"
        Else
            If VistaOption.Checked Then
                My.Settings.SelectedOption = "VISTAOption"
            Else
                My.Settings.SelectedOption = "NONSTDOption"
            End If
        End If
        ' Persisted so that the next run preselects this option and starts the file dialog in this
        ' folder.
        My.Settings.Save()


        SavedMessage = InputFile.Text & " updated." & vbCrLf & "Exit this application and you can then restart Basestation"

        ' Finish off
        MsgBox(SavedMessage, MsgBoxStyle.OkOnly, "BS Aircraft List Configurer")

    End Sub
    '***************************************************************************************************
    '*                           STEP 2A                                                               *
    '*     Read the original Basestation.ini file into memory                                          *
    '*                                                                                                 *
    '***************************************************************************************************
    ' Reads current settings from the Basestation.ini
    ' NB at least one field 'ModeS'  has to be displayed at all times
    '    There is a constant 'OPERATORFLAGCODEINDEX' for this
    ' INI file has two formats.
    '   Header line is '[AircraftListFieldManager]'
    '   The following lines are

    '   <columnNumber>=<ICAOcode>,<ColumnedOrderNum>,<Show>,<ShowStyle><SortDirection><ColumnWidth>
    '   <columnNumber> ranges from 0 : 46. It is also the index value to use in AircraftColums
    '       e.g. 0 = ModeS, 17 = UserTag, 41 = userInt1, 46 = OperatorFlagCode
    '   <ICAOcode> is ignored as we can set this in code via AircraftColumns(i).Row
    '   <ColumnOrderNum> ranges from 1000 : xxxx. The number represents the column position in Aircraft List
    '       reading from left to right : 0001 : 1
    '   <Show>  can be 0   = don't show, or
    '                  -1  = show
    '       NB Watch out as Visual Basic the -1  = true.
    '   <ShowStyle> is ignored    This is set by default in software
    '   <SortDirection> : -1 = ascending, 0 = descending
    '   <ColumnWidth> : ranges from 30 : xxxx in pixels.
    '       reading from left to right : 0001 : 1

    '   There is a constant 'OPERATORFLAGCODEINDEX' that can be used for this
    '   Line with 'AircraftListFieldManager' is 25. Lines after this and until the next '[' 
    '      are the data lines to be processed
    Private Sub ReadINIFile()

        ' GENERAL NOTE: User can select or de-select columns in the aircraft list
        '               If a column has not been selected then its ColumnOwnNum = 1000
        '               Otherwise ColumnOrderNum = 1 ... OPERATORFLAGCODEINDEX representing the order

        ' GENERAL NOTE: If a column is not in the INI file then -
        '                   If selected add it to far right of the aircraft list
        '                   Set ColumnNum = 0 and Show = False and Show Sumn$ = 0 and sort direction = -1
        '                   This makes sure the list looks the same as it did prior to adding the column

        ' GENERAL NOTE: Make sure that every column between 1 and OPERATORFLAGCODEINDEX is represented
        '                   so that every aircraft column is always selectable

        ' GENERAL NOTE: Due to a constraint in Basestation software whereby all remaining fields are not
        '                   displayed inspite of being present in the INI file unless all columns are
        '                   displayed, the following fields have to be filled with sensible values 
        '                   whenever they are not present in the INI file when 
        '                   'Show = True' -
        '                        SerialNo, PictureURL1/2/3, InfoURL, UserBool1/2/3/4/5, 
        '                        UserInt1/2/3/4/5, UserString1/2/3/4/5

        Dim InputText As String
        Dim DataBits() As String
        Dim IndexNum As Short

        Dim NewCol As String = ""

        Dim ErrorMessage As String = ""

        Dim FoundINISection As Boolean = False

        ' Control variable
        Dim i As Integer

        InputFileStream = Nothing

        '*****************************************************************************************
        '*                         STEP 2A1                                                      *
        '*            Open the input file                                                        *
        '*****************************************************************************************
        Try
            ' On failure ProcessErrorMessage ends the program, so the loop below never sees a
            ' Nothing stream.
            InputFileStream = File.OpenText(InputFile.Text)
        Catch eError1 As Exception
            ErrorParameter(1).ParamName = "InputFile.Text"
            ErrorParameter(1).ParamValue = InputFile.Text
            ProcessErrorMessage("ReadINIFile - Open input file", eError1.Message, True, False)
        End Try

        '******************************************************************************************
        '*                     STEP 2A2                                                           *
        '*                Read all the lines from the input file until '[AircraftListFieldManager]'
        '******************************************************************************************

        InputText = ""

        Do While Not InputFileStream.EndOfStream

            Try
                InputText = RTrim(InputFileStream.ReadLine())
            Catch eError2 As Exception
                ErrorParameter(1).ParamName = "CurrentINILine1"
                ErrorParameter(1).ParamValue = InputText
                ProcessErrorMessage("ReadINIFile - Read line from input file", eError2.Message, True, False)
            End Try

            ' Exact comparison after RTrim. Leading spaces or different letter case mean the
            ' header does not match.
            If InputText = AIRCRAFTLISTHEADER Then
                FoundINISection = True
                Exit Do
            End If

        Loop

        ' Reached when the header never appeared. Nothing has been loaded, so the program ends.
        If Not FoundINISection Then
            MsgBox("Corrupt INI file. Section header '" & AIRCRAFTLISTHEADER & "' not found", MsgBoxStyle.Exclamation, "BS Aircraft List Configurer")

            InputFileStream.Close()

            ' Terminate the application
            End
        End If

        '**************************************************************************************
        '*                         STEP 2A3                                                   *
        '*      Save the Basestation.INI parameters in the array AircraftColumn()             *
        '**************************************************************************************

        Do While Not InputFileStream.EndOfStream
            InputText = ""
            ' Read the line from the Basestation.ini file where line = '<index>=ICAOCode,ColumOrderNum(1...n),Show(0/-1),ShowStyle,SortAsc,InitWidth
            Try
                InputText = RTrim(InputFileStream.ReadLine())
            Catch eError3 As Exception
                ErrorParameter(1).ParamName = "CurrentINILine2"
                ErrorParameter(1).ParamValue = InputText
                ProcessErrorMessage("ReadINIFile - Read line from input file", eError3.Message, True, False)
            End Try
            ' Found the next header so end this INI file read
            If Strings.Left(InputText, 1) = "[" Then        ' Done reading rows from this heading
                Exit Do
            End If

            ' Save entries if not a comment line e.g. begins with ;, and there is content for this line
            If Len(InputText) > 0 And Strings.Left(InputText, 1) <> ";" Then
                ' Parse the line into its component parts

                DataBits = InputText.Split(CChar(","))

                ' UBound 5 means exactly six comma-separated fields. Example: "0=1,1,-1,0,-1,60"
                ' splits into "0=1", "1", "-1", "0", "-1" and "60".
                If UBound(DataBits) <> 5 Then
                    ErrorMessage = "*** Invalid INI File ***" & vbCrLf & _
                                        "INI data '" & InputText & "' has incorrect format"
                    ' On Yes, NewAircraftList resets every entry to hidden defaults, and Exit Do
                    ' leaves the remaining lines of the section unread.
                    NewAircraftList(ErrorMessage)
                    ' Terminate the loop but preserve the readINIFIle procedure so that 
                    '   a standard aircraftlist can be created and the user start over again
                    Exit Do
                End If

                ' Process DataBits Array
                Dim EqPosition As Short = 0
                Dim DataBytes As String = ""

                Try
                    ' InStr is 1-based. For "17=1" EqPosition is 3, so the index is Left(..., 2) =
                    ' "17" and Row is Right(..., 4 - 3) = "1". A first field with no "=" gives
                    ' EqPosition 0 and a negative length, which throws and ends the program
                    ' through ProcessErrorMessage.
                    EqPosition = InStr(DataBits(0), "=")            ' Find position of = after '<index>'
                    IndexNum = CInt(Strings.Left(DataBits(0), EqPosition - 1))

                    ' Check valid range in order to save
                    If IndexNum < 0 Or IndexNum > OPERATORFLAGCODEINDEX Then
                        ErrorMessage = "*** Invalid INI File ***" & vbCrLf & _
                                            "INI data '" & InputText & "' has incorrect format"
                        NewAircraftList(ErrorMessage)
                        ' Terminate the loop but preserve the readINIFIle procedure so that 
                        '   a standard aircraftlist can be created and the user start over again
                        Exit Do
                    End If

                    DataBytes = Strings.Right(DataBits(0), Len(DataBits(0)) - EqPosition)
                    AircraftColumns(IndexNum).Row = DataBytes

                    ' The value goes through CInt and then narrows to Short. A non-numeric
                    ' position, or one above 32767, throws and ends the program.
                    AircraftColumns(IndexNum).RowPos = CInt(DataBits(1))

                    ' Any text other than "0" counts as shown. GenerateINIFormat writes back only
                    ' -1 or 0.
                    If DataBits(2) = "0" Then
                        AircraftColumns(IndexNum).Show = False
                    Else
                        AircraftColumns(IndexNum).Show = True
                    End If

                    ' ShowStyle and SortAscending are kept as raw text and written back unchanged.
                    AircraftColumns(IndexNum).ShowStyle = DataBits(3)
                    AircraftColumns(IndexNum).SortAscending = DataBits(4)
                    AircraftColumns(IndexNum).ColumnWidth = CInt(DataBits(5))

                    ' Processed data set entry in the INI file
                    AircraftColumns(IndexNum).FoundInINI = True
                Catch eError4 As Exception
                    ErrorParameter(1).ParamName = "CurrentINILine3"
                    ErrorParameter(1).ParamValue = InputText
                    ProcessErrorMessage("ReadINIFile - Process line from input file", eError4.Message, True, False)
                End Try

            End If

        Loop

        InputFileStream.Close()

        '*******************************************************************************************
        '*       STEP 2A4 WORK WITH AircraftColumn()                                               *
        '*******************************************************************************************
        ' Loop through AircraftColumns().
        ' If a field was not found in the INI file then initialise the AircraftColumn() entries and 
        '    make the DisplayOrderNum a continuation from the highest ColumnOrderNum ColumnOrderNum = 1000 + offset
        For i = 0 To OPERATORFLAGCODEINDEX
            ' Not present in INI file so initialise to off state and standard parameters
            ' Check if a Found flag is set False
            If Not AircraftColumns(i).FoundInINI Then
                ' Defaults for fields absent from the file: hidden, position 0, Row "1" and width
                ' 35. Because the entry is hidden, the width check below raises that 35 to 50.
                AircraftColumns(i).ColumnWidth = 35
                AircraftColumns(i).Row = "1"
                AircraftColumns(i).RowPos = 0
                AircraftColumns(i).Show = False
                AircraftColumns(i).ShowStyle = "0"
                AircraftColumns(i).SortAscending = "-1"
                AircraftColumns(i).FoundInINI = True
            End If
        Next i

        ' Tidy up AircraftColumns, check for the following -
        '   RowPos is not duplicated
        '   Any not 'shown' aircraftcolumn has RowPos = 0

        ' QC check 1 - make sure that the RowPos is not duplicated
        ' Loop to find the LOWEST rowpos
        ' Check that all the RowPos values are different (test 1)
        Dim j As Short
        ' Only shown entries are compared. On a duplicate, NewAircraftList either ends the program
        ' or resets every entry to hidden, after which no further pair can match.
        For i = 0 To OPERATORFLAGCODEINDEX
            If AircraftColumns(i).Show Then
                ' Detected a set flag but must check and make error if 2 RowPos have the same value
                ' and are both set, i.e. same RowPos

                ' Check for duplicated RowPos values
                For j = i + 1 To OPERATORFLAGCODEINDEX
                    ' At least one duplicated entry is present. Make i always the smallest value
                    ' and j the largest value v
                    If AircraftColumns(j).Show And AircraftColumns(j).RowPos = AircraftColumns(i).RowPos Then
                        ErrorMessage = "*** Invalid INI File ***" & vbCrLf & _
                                        "Display position " & AircraftColumns(j).RowPos & " is duplicated in" & vbCrLf
                        ' i is an Integer here, and GenerateINIFormat takes a Short.
                        GenerateINIFormat(CShort(i), NewCol)
                        ErrorMessage = ErrorMessage & NewCol & " and " & vbCrLf

                        GenerateINIFormat(j, NewCol)

                        ErrorMessage = ErrorMessage & NewCol
                        NewAircraftList(ErrorMessage)
                    End If
                Next j
            End If
        Next i

        ' QC check 2 - Make sure that any off field has RowPos = 0
        ' There may be cases when a state_off field is shown in the INI file
        For i = 0 To OPERATORFLAGCODEINDEX
            ' Whatever position the file gave, a hidden entry ends with 0, so the grid-building
            ' loop below cannot place it.
            If Not AircraftColumns(i).Show Then
                AircraftColumns(i).RowPos = 0
            End If
        Next i

        ' QC check 3 - Make sure the Column width of a hidden column is >= 50
        ' User may have a minimal value snd beacuse of the 'min' binding will jump the
        ' Column width up to a minimum of 50
        ' We need to re-read this correct value into the struct
        For i = 0 To OPERATORFLAGCODEINDEX
            ' Applies only to hidden entries, whose stored width is what the column gets if the
            ' user checks it later. Example: a hidden entry read with width 30, or defaulted to
            ' 35, enters the grid at 50.
            If Not AircraftColumns(i).Show And AircraftColumns(i).ColumnWidth < 50 Then
                AircraftColumns(i).ColumnWidth = 50
            End If
        Next i

        '************************************************************************************************
        '*      STEP 2A5 WORK WITH CheckListBox1                                                        *
        '************************************************************************************************
        ' Loop through AircraftColumns().
        ' If AircraftColumns().Show is set then the field is checked in ListBox
        ' Set checkState appropriately
        For i = 0 To OPERATORFLAGCODEINDEX
            ' List positions still equal AircraftColumns indexes here, because Sorted is switched
            ' on only at the end of this method. SetItemCheckState raises ItemCheck, and the
            ' handler ignores it because LoadingCheckedListBox is still True.
            If AircraftColumns(i).Show Then ALCCheckedListBox1.SetItemCheckState(i, CheckState.Checked)
        Next i

        '************************************************************************************************
        '*      STEP 2A6 WORK WITH DataGridView1                                                        *
        '************************************************************************************************
        ' Loop through AircraftColumn().
        ' Load up DataGridVIew1 with only the displayed parameters in the order starting with the lowest
        ' DisplayOrderNum (NB only take elements with Index specified in ListBox (j parameter), 
        ' i is 1st loop, j is DisplayOrderNum loop

        ' Set column count to 0
        ALCDataGridView1.ColumnCount = 0

        ' Set indexes so that the index starts with the smallest order number and then increments upwards
        For i = 1 To MAXCOLUMNS
            For j = 0 To OPERATORFLAGCODEINDEX
                If AircraftColumns(j).RowPos = i AndAlso AircraftColumns(j).Show Then
                    ' Remember that ALC1.Columns.Count property is 1 base

                    ALCDataGridView1.ColumnCount = ALCDataGridView1.ColumnCount + 1
                    ' HeaderText carries the Description. FindDataGridColumnIndex and the sample
                    ' fill below both match columns by it.
                    ALCDataGridView1.Columns(ALCDataGridView1.ColumnCount - 1).HeaderText = AircraftColumns(j).Description
                    ALCDataGridView1.Columns(ALCDataGridView1.ColumnCount - 1).Name = AircraftColumns(j).Description
                    ALCDataGridView1.Columns(ALCDataGridView1.ColumnCount - 1).Width = AircraftColumns(j).ColumnWidth

                End If
            Next j
        Next i

        ' Make sure that at least 1 field is displayed. If not, default to ModeS
        If ALCDataGridView1.ColumnCount = 0 Then
            ErrorMessage = "There are currently no columns displayed in the Aircraft List. ModeS column added"
            MsgBox(ErrorMessage, MsgBoxStyle.Exclamation, "BS Aircraft List Configurer")

            ' Force add ModeS
            ALCDataGridView1.ColumnCount = 1
            ALCDataGridView1.Columns(0).HeaderText = AircraftColumns(0).Description
            ALCDataGridView1.Columns(0).Name = AircraftColumns(0).Description
            ALCDataGridView1.Columns(0).Width = AircraftColumns(0).ColumnWidth
            AircraftColumns(0).Show = True
            ALCCheckedListBox1.SetItemCheckState(0, CheckState.Checked)
            ' Marked as a change so that Save accepts writing the added ModeS column back to the
            ' file.
            ChangeMade = True

        End If

        ' Add the sample aircraft data shown at the header of DataGridView1
        Dim MyRow As String = ""
        ' This is the single sample row. ItemCheck later writes into Rows(0), so the row must
        ' exist before any user check. The one string passed fills the first cell with an empty
        ' value, which the loop below overwrites.
        ALCDataGridView1.Rows.Add(MyRow)
        ALCDataGridView1.Rows(0).ReadOnly = True

        ' Add the sample ac data
        For j = 0 To ALCDataGridView1.ColumnCount - 1
            ' Cells are filled by matching header text, because grid order differs from array
            ' order.
            For i = 0 To OPERATORFLAGCODEINDEX
                If ALCDataGridView1.Columns(j).HeaderText = AircraftColumns(i).Description Then
                    ALCDataGridView1.Rows(0).Cells(j).Value = AircraftColumns(i).Sample
                    Exit For
                End If
            Next i
        Next j

        ' Re-sort the list
        ALCCheckedListBox1.Sorted = True

        ' FINAL - reset the checklistbox loading flag so that the checklist box Check events can work
        LoadingCheckedListBox = False

    End Sub
    '***************************************************************************************************
    '*                           STEP 2C                                                               *
    '*             Create a backup of exisiting Basestation.ini file                                   *
    '*             Write updated INI file                                                              *
    '*             Detete existing Baestation.ini                                                      *
    '*             Rename updated INI to Basestation.ini                                               * 
    '*                                                                                                 *
    '***************************************************************************************************
    ' Writes new settings to the temporary INI file which replaces the Basestation.ini file after this routine
    Private Sub WriteINIFile()

        ' All lines of the input file are copied, only the lines of the
        '  [AircraftListFieldManager] section are replaced

        ' Open the input file
        ' Filter the records
        ' Write the output file

        Dim InputText As String = ""          ' Receives text from the input file
        Dim OutputText As String = ""         ' Receives text to be written to the output file

        ' The output is every line up to and including the section header, then 47 regenerated
        ' lines in index order, then everything from the next section header onward. The old
        ' section lines are dropped, including any comments or blanks in it. Every copied line
        ' loses its trailing spaces through RTrim.
        InputFileStream = Nothing
        OutputFileStream = Nothing

        Try
            InputFileStream = File.OpenText(InputFile.Text)
        Catch eError1 As Exception
            ErrorParameter(1).ParamName = "InputFile.Text"
            ErrorParameter(1).ParamValue = InputFile.Text
            ProcessErrorMessage("WriteINIFile - Open input file", eError1.Message, False, False)
        End Try

        Try
            OutputFileStream = File.CreateText(TempINIfile)
        Catch eError2 As Exception
            ErrorParameter(1).ParamName = "TempINIfile"
            ErrorParameter(1).ParamValue = TempINIfile
            ' A failure here closes the input stream before the program ends.
            ProcessErrorMessage("WriteINIFile - Open temporary output file", eError2.Message, True, False)
        End Try

        ' Write back all records until '[AircraftListFieldsManager] is encountered'
        '       then write the data
        Do While Not InputFileStream.EndOfStream

            Try
                InputText = RTrim(InputFileStream.ReadLine())
            Catch eError3 As Exception
                ErrorParameter(1).ParamName = "CurrentINILine1"
                ErrorParameter(1).ParamValue = InputText
                ProcessErrorMessage("WriteINIFile - Read line from input file", eError3.Message, True, True)
            End Try

            ' This is the same exact header match as in ReadINIFile, so the section replaced here
            ' is the one that was read.
            If InputText = AIRCRAFTLISTHEADER Then
                Try
                    OutputFileStream.WriteLine(InputText)
                Catch eError4 As Exception
                    ErrorParameter(1).ParamName = "CurrentINILine2"
                    ErrorParameter(1).ParamValue = InputText
                    ProcessErrorMessage("WriteINIFile - Write line to temporary output file 1", eError4.Message, True, True)
                End Try
                Exit Do
            Else
                Try
                    OutputFileStream.WriteLine(InputText)
                Catch eError5 As Exception
                    ErrorParameter(1).ParamName = "CurrentINILine3"
                    ErrorParameter(1).ParamValue = InputText
                    ProcessErrorMessage("WriteINIFile - Write line to temporary output file 2", eError5.Message, True, True)
                End Try
            End If

        Loop

        ' Write updated 'Displayed' records
        For i As Short = 0 To OPERATORFLAGCODEINDEX
            ' One line is written per index 0 to 46, hidden ones included, so every field stays
            ' listed in the file.
            OutputText = ""
            'ICAO, Order, show, showstyle, sortdirection, column width
            GenerateINIFormat(i, OutputText)
            Try
                OutputFileStream.WriteLine(OutputText)
            Catch eError6 As Exception
                ErrorParameter(1).ParamName = "OutputText"
                ErrorParameter(1).ParamValue = OutputText
                ProcessErrorMessage("WriteINIFile - Write AircraftColumns line to temporary output file", eError6.Message, True, True)
            End Try
        Next i

        ' Updated 'Displayed' records all written so now 
        '   write out remaining records in the ini file
        ' Just read the file until EOF but check for beginning of 
        '   next heading i.e. character '[', 
        '   then write the lines until EOF

        ' Skip the old section lines until the header line of the next section
        While Not InputFileStream.EndOfStream
            Try
                InputText = RTrim(InputFileStream.ReadLine())
            Catch eError7 As Exception
                ErrorParameter(1).ParamName = "CurrentINILine4"
                ErrorParameter(1).ParamValue = InputText
                ProcessErrorMessage("WriteINIFile - Read remaining lines in the input file", eError7.Message, True, True)
            End Try
            ' The first line starting with "[" is the next section header. It is written here, and
            ' the loop below copies the rest unchanged. If no section follows, this loop reads to
            ' the end and the next loop writes nothing.
            If Strings.Left(InputText, 1) = "[" Then
                Try
                    OutputFileStream.WriteLine(InputText)
                Catch eError8 As Exception
                    ErrorParameter(1).ParamName = "CurrentINILine5"
                    ErrorParameter(1).ParamValue = InputText
                    ProcessErrorMessage("WriteINIFile - Start of next section in the input file", eError8.Message, True, True)
                End Try
                Exit While
            End If
        End While

        ' Output all remaining records
        While Not InputFileStream.EndOfStream
            Try
                InputText = RTrim(InputFileStream.ReadLine())
            Catch eError9 As Exception
                ErrorParameter(1).ParamName = "CurrentINILine6"
                ErrorParameter(1).ParamValue = InputText
                ProcessErrorMessage("WriteINIFile - Read remaining lines in the input file", eError9.Message, True, True)
            End Try
            Try
                OutputFileStream.WriteLine(InputText)
            Catch eError10 As Exception
                ErrorParameter(1).ParamName = "CurrentINILine7"
                ErrorParameter(1).ParamValue = InputText
                ProcessErrorMessage("WriteINIFile - Write remaining lines to the output file", eError10.Message, True, True)
            End Try
        End While

        ' Close files
        InputFileStream.Close()
        ' Closing flushes the writer. Save deletes the original and moves the temporary file only
        ' after this returns.
        OutputFileStream.Close()

    End Sub
    ''' <summary>
    ''' Builds one line in the six-field shape that ReadINIFile accepts, returned through the ByRef
    ''' argument. Example: index 0 with Row "1", RowPos 1, shown, ShowStyle "0", SortAscending "-1"
    ''' and width 60 gives "0=1,1,-1,0,-1,60".
    ''' </summary>
    Private Sub GenerateINIFormat(ByVal AircraftIndex As Short, ByRef INIString As String)
        ' Reformat the ini output line from the aircraft columns structure
        ' Input parameter AircraftIndex is the aic index values that will ber formated
        ' Output parameter INIString is the formatted in ini string
        INIString = ""

        'put ICAO,Order,Show(0/-1),ShowStyle,SortDirectionA/D, and ColumnWidth
        INIString = AircraftIndex & "=" & AircraftColumns(AircraftIndex).Row
        INIString = INIString & "," & AircraftColumns(AircraftIndex).RowPos
        ' Show is written as -1 or 0, whatever text the file originally held.
        If AircraftColumns(AircraftIndex).Show = True Then
            INIString = INIString & ",-1"
        Else
            INIString = INIString & ",0"
        End If
        INIString = INIString & "," & AircraftColumns(AircraftIndex).ShowStyle
        INIString = INIString & "," & AircraftColumns(AircraftIndex).SortAscending
        INIString = INIString & "," & AircraftColumns(AircraftIndex).ColumnWidth

    End Sub
    '***************************************************************************************************
    '*     EVENT      DESCRIPTION                                                                      *
    '***************************************************************************************************
    '*  ItemCheck     CheckList Box ItemCheck event.                                                  *
    '*                                                                                                 *
    '*                Add new column to right of datagridview and translate display index to           *
    '*                AircraftColumns().showindex                                                      *
    '*                The State value translates into True/False values for Show value in              *
    '*                AircraftColumns().                                                               *
    '*                                                                                                 *
    '*                8TH AUGUST 2012 - IF UNCHECKED AND SIMELY UNSHOWN THE COLUMN AGAIN        *
    '*                                NO NEED TO HIDE AS USER CAN DO THAT             *                                                                *
    '*                                                                                                 *
    '***************************************************************************************************
    ' Populates the DataGridView1 with the column or re-show the column that was items unchecked

    '  User may select or deselect the columns to be displayed but the order of selection determines
    '  which columns appear in the user list and also the order of appearance.
    '  Initially as DataGridView1 is assumed empty then simply add the grid columns as required.
    '      Columns.Add("Description", "DescriptionAbb' (Description is the text displayed in gridview header, DescriptionAbn is fieldname in DataGridView1)
    '  The CheckedList1 selection order is maintained in Aircraft.ColumnOrderNum() array
    '  so that any and every selection or de-selection results in DataGridView1 being reconstructed
    '  This is important if a column is removed
    Private Sub CheckedListBox1_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ALCCheckedListBox1.ItemCheck
        ' Here is introducing the columns into the DataGridView

        ' Forget about AircraftColumns().RowPos from the INI file as the 'item selection' time
        '   represents a new and different order.
        ' Whenever a new column is inserted, establish the order of insertion.

        ' This of this sub as the way in which we insert new columns and re-order the
        ' columns in the gridview - e.g. a late insertion is added to the right of the
        ' gridview
        Dim DataGridColumnIndex As Short
        Dim AircraftColumnIndex As Short
        Dim ErrorText As String = ""

        ' Check if we are still loading CheckedListBox1. If so then terminate processing the
        '   check events
        '   An event will be generated when we first initialise checked list box and set all checked boxes.
        '   This subfunction would then be invoked but it was not a real user button check so terminate the sub
        If LoadingCheckedListBox Then
            ' This covers the SetItemCheckState calls in ReadINIFile, including the ModeS
            ' fallback. With the flag still True, those calls must not add grid columns or set
            ' ChangeMade.
            Exit Sub
        End If

        ' Indicate that a change has been made by the user
        ChangeMade = True

        '******************************************************************************
        '*                     STEP 4A                                                *
        '*               Find the AircraftColumn index value for this field aK        *     
        '******************************************************************************
        AircraftColumnIndex = FindAircraftColumnIndex(CShort(ALCCheckedListBox1.SelectedIndex))

        '******************************************************************************
        '*                  STEP 4B                                                   *
        '*           Check if item field was displayed in the DataGridView1           *
        '******************************************************************************
        DataGridColumnIndex = FindDataGridColumnIndex(AircraftColumnIndex)

        ' ItemCheck is raised before the check state changes, so this reads the state being left.
        ' Unchecked here means the user is checking the item; the Else branch handles unchecking.
        If ALCCheckedListBox1.GetItemCheckState(ALCCheckedListBox1.SelectedIndex) = CheckState.Unchecked Then
            ' -1 means the field has no grid column at all, hidden or shown, so it is appended on
            ' the right with its stored width and sample value.
            If DataGridColumnIndex = -1 Then
                ' The column was not found in the datagridview because
                '   either it was not loaded up in the first place
                '   or the user deleted it
                ' Either way, the insert column into DataGridView to the right of the grid ie at end

                ' Insert the column into the datagridview
                ALCDataGridView1.ColumnCount = ALCDataGridView1.ColumnCount + 1
                ' The RowPos set for the new column below equals ColumnCount, which also counts
                ' hidden columns. It holds only until Save, which recomputes every position from
                ' DisplayIndex.
                ALCDataGridView1.Columns(ALCDataGridView1.ColumnCount - 1).HeaderText = AircraftColumns(AircraftColumnIndex).Description
                ALCDataGridView1.Columns(ALCDataGridView1.ColumnCount - 1).Name = AircraftColumns(AircraftColumnIndex).Description
                ALCDataGridView1.Columns(ALCDataGridView1.ColumnCount - 1).Width = AircraftColumns(AircraftColumnIndex).ColumnWidth

                ' Update new column with sample data
                ALCDataGridView1.Rows(0).Cells(ALCDataGridView1.ColumnCount - 1).Value = AircraftColumns(AircraftColumnIndex).Sample

                ' Update AircraftColumns so that the new column is included in the INI file
                AircraftColumns(AircraftColumnIndex).Show = True
                ' The new column is inserted at the end, however because of other ini records not yet read in or 
                '   because none were displayed when initialising the checkbox list, the new column is given the 
                '   next available row number, i.e. one greater than the current ColumnCount
                AircraftColumns(AircraftColumnIndex).RowPos = CShort(ALCDataGridView1.ColumnCount)

            Else
                '******************************************************************************
                '*               STEP 4B2                                                     *
                '*   Column was inactive before 'hide' so just 'Show' the current column      *
                '******************************************************************************
                ' Schow the previously hidden column in DatagridView
                ALCDataGridView1.Columns(DataGridColumnIndex).Visible = True
                ' Tell AircraftColumns this column is again visible
                AircraftColumns(AircraftColumnIndex).Show = True

            End If

            '******************************************************************************
            '*               STEP 4B3                                                      *
            '*     Special actions if OPERATORFLAGCODE was configured                      *
            '******************************************************************************
            ' Special action to be performed if OperatorFlagCode was configured
            If AircraftColumnIndex = OPERATORFLAGCODEINDEX Then
                ErrorText = "To display operator logos it is necessary to populate the "
                ErrorText = ErrorText & "Basestation/OperatorFlags folder with bitmap images of the logos. For "
                ErrorText = ErrorText & "details of downloading these logos see SBS-Resources."

                MsgBox(ErrorText, MsgBoxStyle.Information, "BS Aircraft List Configurer")
            End If

        Else
            ' Being unchecked. Hide the column, if any: a field read as shown at position 0 or above
            ' MAXCOLUMNS was checked but given no grid column
            If DataGridColumnIndex <> -1 Then ALCDataGridView1.Columns(DataGridColumnIndex).Visible = False
            ' The grid column is hidden rather than removed, so checking the item again brings it
            ' back at its old display position and width. Save counts only visible columns.
            AircraftColumns(AircraftColumnIndex).Show = False
        End If

    End Sub
    '***************************************************************************************************
    '*     SUBFUNCTION         PARAMETERS     DESCRIPTION                                              *
    '***************************************************************************************************
    '*  FindAircraftColumn     CheckBoxIndex  Given the index of the CheckedListBox1 box, this program *
    '*                                        will find and return the index Aircraft Column           *
    '*                                                                                                 *
    '***************************************************************************************************
    Private Function FindAircraftColumnIndex(ByVal CheckedBoxIndex As Short) As Short
        ' Given the index of the aircraft list, find the matching index in AircraftColumns

        For i As Short = 0 To OPERATORFLAGCODEINDEX
            ' Matches by Description, which is the text the list items hold. The 47 descriptions
            ' are distinct, so the first match is the only one. The function returns -1 when
            ' nothing matches.
            If AircraftColumns(i).Description = ALCCheckedListBox1.Items(CheckedBoxIndex).ToString Then
                ' Return index to AircraftColumns
                Return i
            End If
        Next i

        ' Error if we are here - Not found
        Return -1

    End Function
    '***************************************************************************************************
    '*     SUBFUNCTION      PARAMETERS     DESCRIPTION                                                 *
    '***************************************************************************************************
    '*  FindDataGridColumnIndex           Given the index of the AircraftColumns, this program will   *
    '*                                    return the index of the matching DataGridView column        *
    '***************************************************************************************************
    Private Function FindDataGridColumnIndex(ByVal AircraftIndex As Short) As Short
        ' Given the index of the Aircraft index, find the matching name in the
        '   aircraft list columns

        For i As Short = 0 To ALCDataGridView1.ColumnCount - 1
            ' Get every column name for each
            If ALCDataGridView1.Columns(i).HeaderText = AircraftColumns(AircraftIndex).Description Then
                ' Return index to Aircraft datagrid field
                Return i
            End If
        Next i

        ' Nothing found
        Return -1

    End Function
    '***************************************************************************************************
    '*     SUBFUNCTION       PARAMETERS         DESCRIPTION                                            *
    '***************************************************************************************************
    '*  ProcessErrorMessage  Originator         Common error handling function                         *
    '*                       ErrorMessage        Close files if necessary and then exit app            *
    '*                       CloseInputFile                                                             *
    '*                       CloseOutputFile                                                            *
    '*                                                                                                 *
    '***************************************************************************************************
    Private Sub ProcessErrorMessage(ByVal Originator As String, ByVal ErrorMessage As String, _
                                    ByVal CloseInputFile As Boolean, ByVal CloseOutputFile As Boolean)

        ' This routine always ends the program after showing the report, so no caller continues
        ' after an error and ErrorParameter never needs clearing. The two flags only decide which
        ' shared streams are closed first.
        Dim OutText As String = ""
        OutText = "BS Aircraft List Configurer PROCESSING ERROR" & vbCrLf

        OutText = OutText & "Error " & ErrorMessage & vbCrLf

        OutText = OutText & Originator & vbCrLf
        ' Slots 1 to 10 are shown; slot 0 is not. A slot whose name was never set is Nothing,
        ' which VB compares equal to "", so it is skipped.
        For i As Short = 1 To 10
            If ErrorParameter(i).ParamName <> "" Then
                OutText = OutText & ErrorParameter(i).ParamName & "= " & ErrorParameter(i).ParamValue & vbCrLf
            End If
        Next i

        ' Close files is necessary
        If CloseInputFile AndAlso InputFileStream IsNot Nothing Then InputFileStream.Close()
        If CloseOutputFile AndAlso OutputFileStream IsNot Nothing Then OutputFileStream.Close()

        MsgBox(OutText, MsgBoxStyle.Exclamation, "BS Aircraft List Configurer")

        End
    End Sub
    '***************************************************************************************************
    '*     SUBFUNCTION    PARAMETERS      DESCRIPTION                                                  *
    '***************************************************************************************************
    '*  XPOption_CheckChanged            Select XP option                                              *
    '*  VistaOPtion_CheckChanged                                                                       *
    '*  NonStdOption_CheckChanged                                                                      *
    '*                                                                                                 *
    '***************************************************************************************************
    'Functions when the option button is clicked. Select INIFile
    'button now becomes enabled
    Private Sub XPOption_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles XPOption.CheckedChanged
        ' CheckedChanged fires for the option being cleared as well as the one being set, which is
        ' why Checked is tested.
        If XPOption.Checked Then SelectINIFile.Enabled = True      ' INI file selection now possible
    End Sub

    Private Sub VistaOption_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VistaOption.CheckedChanged
        If VistaOption.Checked Then SelectINIFile.Enabled = True      ' INI file selection now possible
    End Sub

    Private Sub NonStdOption_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NonStdOption.CheckedChanged
        If NonStdOption.Checked Then SelectINIFile.Enabled = True      ' INI file selection now possible
    End Sub
    '***************************************************************************************************
    '*                                                                                                 *
    '*                          FUNCTION PROCEDURES                                                    *
    '*                                                                                                 *
    '***************************************************************************************************
    '***************************************************************************************************
    '*     SUBFUNCTION       PARAMETERS      DESCRIPTION                                               *
    '***************************************************************************************************
    '*  GetUserName                          This program will retrieve the user name calling this     *
    '*                                         and return it to the calling software                   *
    '***************************************************************************************************
    Public Function GetUserName() As String

        ' Under a WindowsPrincipal, My.User.Name has the form "DOMAIN\name". The part after the
        ' backslash is used to build the C:\Users path. Example: "HOST\pilot" gives "pilot".
        If TypeOf My.User.CurrentPrincipal Is System.Security.Principal.WindowsPrincipal Then

            ' The user of my ALC is running under standard user account on Windows client
            Dim Parts() As String = Split(My.User.Name, "\")

            ' Windows Login name
            Dim LoginName As String = Parts(1)

            Return LoginName
        Else

            ' The user of my ALC is running under standard user account on Windows Server
            Return My.User.Name

        End If

    End Function
    '***************************************************************************************************
    '*     SUBFUNCTION        PARAMETERS     DESCRIPTION                                               *
    '***************************************************************************************************
    '*  FindBaseStation                      If Basestation is running then return true                *
    '*                                                                                                 *
    '***************************************************************************************************
    Public Function BaseStationRunning() As Boolean
        'Checks whether BaseStation is running
        'Returns True if it is
        Dim ProcessList() As Process

        ' ProcessName carries no ".exe" extension. The uppercase comparison matches "BaseStation"
        ' and "BASESTATION" alike.
        ProcessList = System.Diagnostics.Process.GetProcesses
        For Each MyProcess As Process In ProcessList
            'Name comparison done in uppercase to be compatible with all OSs
            Try
                If UCase(MyProcess.ProcessName) = BASESTATIONPROCESS Then
                    Return True
                End If
            Catch eError1 As InvalidOperationException
                ' The process ended while the list was read, so it is not BaseStation
            End Try
        Next

        Return False

    End Function
    '***************************************************************************************************
    '*                                                                                                 *
    '*                           DEBUG ROUTINES                                                        *
    '*                                                                                                 *
    '***************************************************************************************************
    Private Sub DisplayAircraftArray()
        ' Shows every entry's stored fields in a single message box, in array order.
        Dim Description As String = ""

        Description = "arrayindex, Row,RowPos,Show,ShowStyle,SortAsc,ColW,Desc,Sample" & vbCrLf

        For i As Short = 0 To OPERATORFLAGCODEINDEX
            Description = Description & i & " " & AircraftColumns(i).Row & " " & _
                                    AircraftColumns(i).RowPos & " " & _
                                    AircraftColumns(i).Show & " " & _
                                    AircraftColumns(i).ShowStyle & " " & _
                                    AircraftColumns(i).SortAscending & " " & _
                                    AircraftColumns(i).ColumnWidth & " " & _
                                    AircraftColumns(i).Description & " " & _
                                    AircraftColumns(i).Sample & vbCrLf
        Next i

        MsgBox(Description, MsgBoxStyle.OkOnly, "BS Aircraft List Configurer")
    End Sub

    Private Sub DisplayDataArray()
        Dim Description As String = ""

        Description = "Data Grid" & vbCrLf

        ' Also shows DisplayIndex and Visible, which no longer follow collection order once
        ' columns have been dragged or hidden.
        For i As Short = 0 To ALCDataGridView1.ColumnCount - 1
            Description = Description & i & " " & _
                                        ALCDataGridView1.Columns(i).HeaderText & " " & _
                                        ALCDataGridView1.Columns(i).Name & " " & _
                                        ALCDataGridView1.Columns(i).Width & " " & _
                                        ALCDataGridView1.Columns(i).DisplayIndex & " " & _
                                        ALCDataGridView1.Columns(i).Visible & vbCrLf
        Next i

        MsgBox(Description, MsgBoxStyle.OkOnly, "BS Aircraft List Configurer")

    End Sub

    Private Sub DisplayAircraftElement(ByVal IndexNum As Short)
        Dim Description As String = ""

        Description = Description & IndexNum & " " & AircraftColumns(IndexNum).Row & " " & _
                                AircraftColumns(IndexNum).RowPos & " " & _
                                AircraftColumns(IndexNum).Show & " " & _
                                AircraftColumns(IndexNum).ShowStyle & " " & _
                                AircraftColumns(IndexNum).SortAscending & " " & _
                                AircraftColumns(IndexNum).ColumnWidth & " " & _
                                AircraftColumns(IndexNum).Description & " " & _
                                AircraftColumns(IndexNum).Sample & vbCrLf

        MsgBox(Description, MsgBoxStyle.OkOnly, "BS Aircraft List Configurer")
    End Sub

    '***************************************************************************************************
    '*                                                                                                 *
    '*                          PROCESSING ERROR OVERRIDE                                              *
    '*                                                                                                 *
    '***************************************************************************************************
    Private Sub NewAircraftList(ByVal InputText As String)

        ' Allows processing to continue with a completes set of AircraftColumns parameters
        '   even though the INI file ay be corrupt etc.

        Dim Description As String = ""

        Dim Answer As Short = 0

        ' Construct input function
        Description = InputText & vbCrLf & vbCrLf & _
            "You now have 2 choices" & vbCrLf & _
            "1. Let this application create a new Aircraft List" & vbCrLf & _
            "   - this will not affect any other settings in the ini file" & vbCrLf & _
            "or " & vbCrLf & _
            "2. Correct the basestation.ini file yourself" & vbCrLf & vbCrLf & _
            "Do you want this application to create a new Aircraft List ?"

        ' Input function
        Answer = MsgBox(Description, MsgBoxStyle.YesNo, "BS Aircraft List Configurer")

        ' No ends the program, leaving the file untouched.
        If Answer = vbNo Then
            ' User wants to correct. End the program
            MsgBox("Correct basestation.ini file and then run this application again", MsgBoxStyle.Information, "BS Aircraft List Configurer")
            End
        Else
            ' Re-initialise the AircraftColumns data to the defaults
            '   These settings will apply only to those columns not present in the INI file
            '   If any errors are present with INI corruption these errors will overide the 
            '   settings in the INI file
            For i As Short = 0 To OPERATORFLAGCODEINDEX
                ' Yes resets all 47 entries to hidden defaults, not just the absent ones, and sets
                ' FoundInINI so that ReadINIFile's default step skips them. With nothing shown,
                ' ReadINIFile then falls back to a lone ModeS column.
                AircraftColumns(i).ColumnWidth = 35
                AircraftColumns(i).Row = "1"
                AircraftColumns(i).RowPos = 0
                AircraftColumns(i).Show = False
                AircraftColumns(i).ShowStyle = "0"
                AircraftColumns(i).SortAscending = "-1"
                AircraftColumns(i).FoundInINI = True
            Next i
        End If

    End Sub

End Class
