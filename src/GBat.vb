' Shows battery charge on a Windows CE form by reading power status through coredll and painting a
' ten-segment bar. On load it first installs itself: it copies GBattery.exe from the running
' assembly's folder into \Windows and makes a desktop shortcut to that copy, each only when the
' target is absent. It then takes one reading and starts MyTimer, whose ticks repeat the same
' read-then-paint pair. Battery_CheckStatus stores the main battery values in class fields, and
' Battery_UpdateUI reads only those fields, so the read must come before the paint. Closing by
' button or Escape stops the timer first.
Imports System.Runtime.InteropServices
Public Class GBat
    Dim ZalnoLix_Orange As Color = Color.FromArgb(244, 125, 53)
    Dim ZalnoLix_Grey As Color = Color.FromArgb(214, 211, 231)

    ''' <summary>
    ''' These hold the last successful main-battery readings. They start at zero and are kept when a
    ''' later status call fails, so the labels and bar then show the previous values, or 0 if no
    ''' call has succeeded yet.
    ''' </summary>
    Dim GBattery_LifePercent As Integer = 0
    Dim GBattery_LifeTime As UInteger = 0
    Dim GBattery_LifeTimeWhenFull As UInteger = 0

    <DllImport("coredll", EntryPoint:="GetSystemPowerStatusEx")> _
    Private Shared Function GetSystemPowerStatusEx( _
        ByVal lpSystemPowerStatus As SYSTEM_POWER_STATUS_EX, _
        ByVal fUpdate As Boolean) As UInteger
    End Function

    <DllImport("coredll", EntryPoint:="GetSystemPowerStatusEx2")> _
    Private Shared Function GetSystemPowerStatusEx2( _
        ByVal lpSystemPowerStatus As SYSTEM_POWER_STATUS_EX2, _
        ByVal dwLen As UInteger, _
        ByVal fUpdate As Boolean) As UInteger
    End Function

    Private Declare Function SHCreateShortcut Lib "coredll" _
        (ByVal szShortcut As String, ByVal szTarget As String) As Int32

    ''' <summary>
    ''' Fields are laid out in declaration order to match the native structure. Reordering, removing
    ''' or retyping any field shifts every later field and corrupts the values read.
    ''' </summary>
    <StructLayoutAttribute(LayoutKind.Sequential)> _
    Public Class SYSTEM_POWER_STATUS_EX
        Public ACLineStatus As Byte
        Public BatteryFlag As Byte
        Public BatteryLifePercent As Byte
        Public Reserved1 As Byte
        Public BatteryLifeTime As UInteger
        Public BatteryFullLifeTime As UInteger
        Public Reserved2 As Byte
        Public BackupBatteryFlag As Byte
        Public BackupBatteryLifePercent As Byte
        Public Reserved3 As Byte
        Public BackupBatteryLifeTime As UInteger
        Public BackupBatteryFullLifeTime As UInteger
    End Class

    ''' <summary>
    ''' This repeats the first layout and appends the extra fields. Its marshaled size is passed as
    ''' the buffer length and is also used to judge whether the call succeeded.
    ''' </summary>
    <StructLayoutAttribute(LayoutKind.Sequential)> _
    Public Class SYSTEM_POWER_STATUS_EX2
        Public ACLineStatus As Byte
        Public BatteryFlag As Byte
        Public BatteryLifePercent As Byte
        Public Reserved1 As Byte
        Public BatteryLifeTime As UInteger
        Public BatteryFullLifeTime As UInteger
        Public Reserved2 As Byte
        Public BackupBatteryFlag As Byte
        Public BackupBatteryLifePercent As Byte
        Public Reserved3 As Byte
        Public BackupBatteryLifeTime As UInteger
        Public BackupBatteryFullLifeTime As UInteger
        Public BatteryVoltage As UInteger
        Public BatteryCurrent As UInteger
        Public BatteryAverageCurrent As UInteger
        Public BatteryAverageInterval As UInteger
        Public BatterymAHourConsumed As UInteger
        Public BatteryTemperature As UInteger
        Public BackupBatteryVoltage As UInteger
        Public BatteryChemistry As Byte
    End Class

    ''' <summary>
    ''' The header colour is set first, then the install check runs, then one immediate reading so
    ''' the form opens with current values, then the timer starts the periodic refresh.
    ''' </summary>
    Private Sub GBat_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Header_Label.BackColor = ZalnoLix_Grey

        CheckFilePath()
        Battery_CheckStatus()
        Battery_UpdateUI()

        MyTimer.Enabled = True
    End Sub

    Public Sub CheckFilePath()
        Dim MyPath As String
        Dim MyFilePath As String
        Dim MyShortCutPath As String

        MyPath = System.IO.Path.GetDirectoryName( _
            System.Reflection.Assembly.GetExecutingAssembly().Location)

        ' These are fixed device paths. The shortcut targets the copy in \Windows, not the running
        ' file.
        MyFilePath = "\Windows\GBattery.exe"
        MyShortCutPath = "\Windows\Desktop\Battery Status.lnk"

        If System.IO.File.Exists(MyFilePath) Then
        Else
            ' If the folder cannot be created, only a message is shown and the copy below is still
            ' attempted.
            Try
                Dim MyFolderPath As String = System.IO.Path.GetDirectoryName(MyFilePath)
                System.IO.Directory.CreateDirectory(MyFolderPath)
            Catch ex As Exception
                MsgBox("Could not create the folder.")
            End Try

            Try
                ' File.Copy is called without overwrite; the Exists check above is what keeps it
                ' from running when the target is already there.
                System.IO.File.Copy(MyPath & "\GBattery.exe", MyFilePath)
            Catch ex As Exception
                MsgBox("Could not copy file to folder.")
            End Try
        End If

        If System.IO.File.Exists(MyShortCutPath) Then

        Else
            Try
                ' The shortcut is made only when the .lnk file is missing. A zero result from
                ' SHCreateShortcut is treated as failure.
                If SHCreateShortcut(MyShortCutPath, MyFilePath) = 0 Then
                    MsgBox("Could not create the shortcut.")
                End If
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try

        End If

    End Sub

    Public Sub Battery_CheckStatus()
        Dim pps As New SYSTEM_POWER_STATUS_EX
        Dim pps2 As New SYSTEM_POWER_STATUS_EX2
        Dim PowerCheck As Integer

        ' A return of 1 counts as success. On any other result the fields keep their old values,
        ' but the labels below are still rewritten from them.
        PowerCheck = GetSystemPowerStatusEx(pps, False)

        If PowerCheck = 1 Then
            GBattery_LifePercent = pps.BatteryLifePercent
            GBattery_LifeTime = pps.BatteryLifeTime
            GBattery_LifeTimeWhenFull = pps.BatteryFullLifeTime
        End If

        Label_main.Text = String.Format("{0}%", GBattery_LifePercent)

        ' Seconds are converted to hours, formatted to two decimals, and cut to the whole part by
        ' splitting at the dot. For example, 5400 s gives "1.50" and shows 1, while 3599 s rounds
        ' to "1.00" and also shows 1.
        Label_main_voltage.Text = Split(String.Format("{0:0.00}", GBattery_LifeTime / 3600), ".")(0)
        Label_main_consumed.Text = Split(String.Format("{0:0.00}", GBattery_LifeTimeWhenFull / 3600), ".")(0)

        ' Success here means the call returned exactly the structure's marshaled size. On any
        ' other result the backup label keeps its previous text.
        PowerCheck = GetSystemPowerStatusEx2(pps2, Marshal.SizeOf(pps2), False)

        If PowerCheck = Marshal.SizeOf(pps2) Then
            Label_backup.Text = String.Format("{0}%", pps2.BackupBatteryLifePercent)
        End If

    End Sub

    ''' <summary>
    ''' Segment n (Panel1 to Panel10) is orange when the percent is at least 10n and grey otherwise.
    ''' For example, 47% lights Panel1 to Panel4, 0% lights none, and every segment is repainted on
    ''' each call.
    ''' </summary>
    Public Sub Battery_UpdateUI()

        If GBattery_LifePercent >= 10 Then
            Panel1.BackColor = ZalnoLix_Orange
        Else
            Panel1.BackColor = ZalnoLix_Grey
        End If

        If GBattery_LifePercent >= 20 Then
            Panel2.BackColor = ZalnoLix_Orange
        Else
            Panel2.BackColor = ZalnoLix_Grey
        End If

        If GBattery_LifePercent >= 30 Then
            Panel3.BackColor = ZalnoLix_Orange
        Else
            Panel3.BackColor = ZalnoLix_Grey
        End If

        If GBattery_LifePercent >= 40 Then
            Panel4.BackColor = ZalnoLix_Orange
        Else
            Panel4.BackColor = ZalnoLix_Grey
        End If

        If GBattery_LifePercent >= 50 Then
            Panel5.BackColor = ZalnoLix_Orange
        Else
            Panel5.BackColor = ZalnoLix_Grey
        End If

        If GBattery_LifePercent >= 60 Then
            Panel6.BackColor = ZalnoLix_Orange
        Else
            Panel6.BackColor = ZalnoLix_Grey
        End If

        If GBattery_LifePercent >= 70 Then
            Panel7.BackColor = ZalnoLix_Orange
        Else
            Panel7.BackColor = ZalnoLix_Grey
        End If

        If GBattery_LifePercent >= 80 Then
            Panel8.BackColor = ZalnoLix_Orange
        Else
            Panel8.BackColor = ZalnoLix_Grey
        End If

        If GBattery_LifePercent >= 90 Then
            Panel9.BackColor = ZalnoLix_Orange
        Else
            Panel9.BackColor = ZalnoLix_Grey
        End If

        ' Only a full 100% lights the last segment.
        If GBattery_LifePercent >= 100 Then
            Panel10.BackColor = ZalnoLix_Orange
        Else
            Panel10.BackColor = ZalnoLix_Grey
        End If

    End Sub

    Private Sub BTN_EXIT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_EXIT.Click
        ' The timer is stopped before closing so no further tick refreshes the form.
        MyTimer.Enabled = False
        Close()
    End Sub

    Private Sub GBAT_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.Escape Then
            ' Marking the key handled stops Escape from being processed further. The form then
            ' closes the same way as with the exit button.
            e.Handled = True
            MyTimer.Enabled = False
            Close()
        End If
    End Sub

    ''' <summary>
    ''' This uses the same read-then-paint order as on load, so the bar reflects the freshly stored
    ''' percent.
    ''' </summary>
    Private Sub MyTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyTimer.Tick
        Battery_CheckStatus()
        Battery_UpdateUI()
    End Sub
End Class
