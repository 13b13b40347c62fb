''' <summary>
''' Builds the first-run configuration and hands it to ConfigOpt. make_config_file fills an array of
''' device_props with fixed profiles and joins each one into a "%"-terminated string stored under
''' the keys device0 to device8. It then copies profile 0 into flat current-settings keys and writes
''' the window layout defaults. ConfigOpt.Store is called after every SetOption. The only value
''' taken from the machine is the Full screen slideshow size, read from Screen.AllScreens.
''' </summary>
Module modMakeConfig
    ''' <summary>
    ''' One device profile. In the stored string, file_extensions comes before filterstring, the
    ''' reverse of this declaration order.
    ''' </summary>
    Public Structure device_props
        ''' <summary>
        ''' Comes first in the serialised string. For profile 0 it is also written to
        ''' current_devicename.
        ''' </summary>
        Public name As String
        Public exp_size As Integer
        ''' <summary>
        ''' Copied into the current settings under exp_width and exp_height, not under the field
        ''' names.
        ''' </summary>
        Public width As Integer
        Public height As Integer
        Public use_borders As Boolean
        Public use_system_date As Boolean
        Public use_batches As Boolean
        ''' <summary>
        ''' Profiles 0 to 3 set 50 and profiles 4 to 8 set 0, whether or not use_batches is on.
        ''' </summary>
        Public batch_size As Integer
        ''' <summary>
        ''' Pipe-separated description and pattern pairs, the layout of FileDialog.Filter. For
        ''' example, "Anything|*.*|DPF files|*.dpf" splits into four parts, giving two entries.
        ''' </summary>
        Public filterstring As String
        Public file_extensions As String
        ''' <summary>
        ''' A comma-terminated list, so "0,1,7," holds three entries and ends with a comma.
        ''' </summary>
        Public checkstring As String
        Public delete_subfolder As Boolean
        Public delete_files As Boolean
        ''' <summary>
        ''' Only profile 2 sets non-zero values here. Every other profile leaves both fields at 0.
        ''' </summary>
        Public dest_size_index As Integer
        Public dest_size As Integer
        Public unit_size As Integer
    End Structure

    ''' <summary>
    ''' Writes the first-run configuration: nine built-in device profiles, the Default profile
    ''' copied into the current settings, and window defaults.
    ''' </summary>
    Public Sub make_config_file()
        ' Index of the last built-in profile. The count stored below is last_default_device + 1,
        ' which is 9.
        Const last_default_device As Integer = 8
        ' Eleven slots, of which only 0 to last_default_device are filled and written.
        Dim devices(10) As device_props
        ' Rebuilt on each pass of the loop below and holds one serialised profile at a time.
        Dim store As String
        Dim x As Integer
        Dim theScreens() As Screen

        ' Holds one Screen per display. Only element 0 is read, for profile 1.
        theScreens = Screen.AllScreens

        ' Readers loop 0 To no_devices - 1, so this count must match the number of "device"
        ' entries written below.
        ConfigOpt.SetOption("no_devices", CStr(last_default_device + 1))

        ' Stored as the text "Yes", not as Boolean text like the other flags.
        ConfigOpt.SetOption("used_before", "Yes")

        ''''''''''''''''Default''''''''''
        devices(0).name = "Default"
        devices(0).exp_size = 3
        devices(0).width = 800
        devices(0).height = 600
        devices(0).use_borders = True
        devices(0).use_system_date = False
        devices(0).use_batches = False
        devices(0).batch_size = 50

        ' This literal and the filterstring below contain no "%", so they survive the "%" field
        ' separator.
        devices(0).file_extensions = "ixmelix*.*"
        devices(0).filterstring = "Anything|*.*|DPF files|*.dpf"
        ' Uses the same comma-terminated layout as the other profiles, here with a single entry.
        devices(0).checkstring = "12,"
        devices(0).delete_subfolder = False
        devices(0).delete_files = True
        devices(0).dest_size_index = 0
        devices(0).dest_size = 0
        devices(0).unit_size = 130

        ''''''''''''''''Full screen slideshow''''''''''

        devices(1).name = "Full screen slideshow"
        devices(1).exp_size = 0
        ' Taken from the first screen when the configuration is created, not at export time.
        devices(1).width = theScreens(0).Bounds.Width
        devices(1).height = theScreens(0).Bounds.Height

        devices(1).use_borders = False ' use_borders
        devices(1).use_system_date = False
        devices(1).use_batches = False
        devices(1).batch_size = 50

        devices(1).file_extensions = "ixmelix*.*"
        devices(1).filterstring = "Anything|*.*|DPF files|*.dpf"
        devices(1).checkstring = "12,"
        devices(1).delete_subfolder = False
        devices(1).delete_files = True
        devices(1).dest_size_index = 0
        devices(1).dest_size = 0
        devices(1).unit_size = 130


        ''''''''''''''''Philips DPF''''''''''
        devices(2).name = "Philips DPF"
        devices(2).exp_size = 4
        devices(2).width = 720
        devices(2).height = 540
        devices(2).use_borders = True
        devices(2).use_system_date = False
        ' Profile 2 is the only profile with batching enabled.
        devices(2).use_batches = True
        devices(2).batch_size = 50
        devices(2).file_extensions = "davidjpgbmp"
        devices(2).filterstring = "Selected types (*.jpg;*.bmp)|*.jpg;*.bmp|DPF files|*.dpf"
        devices(2).checkstring = "0,1,"
        ' Profile 2 is also the only profile with delete_subfolder True and delete_files False
        ' together.
        devices(2).delete_subfolder = True
        devices(2).delete_files = False
        devices(2).dest_size_index = 1
        ' The one non-zero dest_size among the built-in profiles, paired with dest_size_index 1.
        devices(2).dest_size = 10240
        devices(2).unit_size = 130

        ''''''''''''''''Momento DPF''''''''''
        devices(3).name = "Momento DPF"
        devices(3).exp_size = 9
        devices(3).width = 800
        devices(3).height = 480
        devices(3).use_borders = False ' use_borders
        devices(3).use_system_date = False
        devices(3).use_batches = False
        devices(3).batch_size = 50
        devices(3).file_extensions = "davidjpgbmpmp3"
        devices(3).filterstring = "Selected types (*.jpg;*.bmp;*.mp3)|*.jpg;*.bmp;*.mp3|DPF files|*.dpf"
        devices(3).checkstring = "0,1,7,"
        devices(3).delete_subfolder = False
        devices(3).delete_files = True
        devices(3).dest_size_index = 0
        devices(3).dest_size = 0
        devices(3).unit_size = 130

        ''''''''''''''''Nokia 6230'''''''''''''
        devices(4).name = "Nokia 6230"
        devices(4).exp_size = 22
        devices(4).width = 267
        devices(4).height = 200
        devices(4).use_borders = False ' use_borders
        devices(4).use_system_date = False
        devices(4).use_batches = False
        devices(4).batch_size = 0
        devices(4).file_extensions = "davidjpgmp3"
        devices(4).filterstring = "Selected types (*.jpg;*.mp3)|*.jpg;*.mp3|DPF files|*.dpf"
        devices(4).checkstring = "0,7,"

        devices(4).delete_subfolder = False
        devices(4).delete_files = True
        devices(4).dest_size_index = 0
        devices(4).dest_size = 0
        ' Profiles 4 to 8 use 55, while profiles 0 to 3 use 130.
        devices(4).unit_size = 55

        ''''''''''''''''iPhone 4''''''''''
        devices(5).name = "iPhone 4"
        devices(5).exp_size = 22
        devices(5).width = 960
        devices(5).height = 640
        devices(5).use_borders = False ' use_borders
        ' Only profiles 5 and 6 turn use_system_date on.
        devices(5).use_system_date = True
        devices(5).use_batches = False
        devices(5).batch_size = 0
        devices(5).file_extensions = "davidjpgmp3"
        devices(5).filterstring = "Selected types (*.jpg;*.mp3)|*.jpg;*.mp3|DPF files|*.dpf"
        devices(5).checkstring = "0,7,"

        devices(5).delete_subfolder = False
        ' Profiles 2, 5, 6 and 7 are the only ones with delete_files False.
        devices(5).delete_files = False
        devices(5).dest_size_index = 0
        devices(5).dest_size = 0
        devices(5).unit_size = 55
        ''''''''''''''''iPAd''''''''''
        devices(6).name = "iPad"
        devices(6).exp_size = 12
        devices(6).width = 1024
        devices(6).height = 768
        devices(6).use_borders = False ' use_borders
        devices(6).use_system_date = True
        devices(6).use_batches = False
        devices(6).batch_size = 0
        devices(6).file_extensions = "davidjpgmp3"
        devices(6).filterstring = "Selected types (*.jpg;*.mp3)|*.jpg;*.mp3|DPF files|*.dpf"
        devices(6).checkstring = "0,7,"

        devices(6).delete_subfolder = False
        devices(6).delete_files = False
        devices(6).dest_size_index = 0
        devices(6).dest_size = 0
        devices(6).unit_size = 55

        ''''''''''''''''Blackberry Pearl''''''''''
        devices(7).name = "Blackberry Pearl"
        devices(7).exp_size = 22
        devices(7).width = 240
        ' The only built-in profile whose height exceeds its width.
        devices(7).height = 260
        devices(7).use_borders = False ' use_borders
        devices(7).use_system_date = False
        devices(7).use_batches = False
        devices(7).batch_size = 0
        devices(7).file_extensions = "davidjpgmp3"
        devices(7).filterstring = "Selected types (*.jpg;*.mp3)|*.jpg;*.mp3|DPF files|*.dpf"
        devices(7).checkstring = "0,7,"

        devices(7).delete_subfolder = False
        devices(7).delete_files = False
        devices(7).dest_size_index = 0
        devices(7).dest_size = 0
        devices(7).unit_size = 55

        ''''''''''''''''Backup''''''''''
        devices(8).name = "Backup"
        devices(8).exp_size = 21
        ' A width and height of 0 are written as "0%0%" in the stored string.
        devices(8).width = 0
        devices(8).height = 0
        devices(8).use_borders = False ' use_borders
        devices(8).use_system_date = False
        devices(8).use_batches = False
        devices(8).batch_size = 0
        devices(8).file_extensions = "ixmelix*.*"
        devices(8).filterstring = "Anything|*.*|DPF files|*.dpf"
        devices(8).checkstring = "0,7,"
        devices(8).delete_subfolder = False
        devices(8).delete_files = True
        devices(8).dest_size_index = 0
        devices(8).dest_size = 0
        devices(8).unit_size = 55

        ' Runs nine times, x = 0 to 8. For example, profile 0 becomes
        ' "Default%3%800%600%True%False%False%50%ixmelix*.*%Anything|*.*|DPF
        ' files|*.dpf%12,%False%True%0%0%130%". That is sixteen fields, each followed by "%", so
        ' splitting on "%" gives seventeen parts with an empty last one.
        For x = 0 To last_default_device

            ' Every field ends with "%", so no field value may contain "%". The field order must
            ' match the parser in Update163.
            store = String.Concat(devices(x).name, "%", devices(x).exp_size.ToString, "%", _
            devices(x).width.ToString, "%", devices(x).height.ToString, "%", _
            devices(x).use_borders.ToString, "%", devices(x).use_system_date.ToString, "%", _
            devices(x).use_batches.ToString, "%", devices(x).batch_size.ToString, "%", devices(x).file_extensions, "%", _
            devices(x).filterstring, "%", devices(x).checkstring, "%", _
            devices(x).delete_subfolder.ToString, "%", devices(x).delete_files.ToString, "%", _
            devices(x).dest_size_index.ToString, "%", devices(x).dest_size.ToString, "%", devices(x).unit_size.ToString, "%")
            ' Concatenating the integer gives keys such as "device0" and "device8", matching the
            ' no_devices count of 9.
            ConfigOpt.SetOption("device" & x, store)

        Next

        ' The current settings start as a copy of the Default profile, matching current_device
        ' "0".
        ConfigOpt.SetOption("exp_size", devices(0).exp_size.ToString)
        ' Field width maps to key exp_width and height to exp_height. Code that reads these keys
        ' must use the key names, not the structure names.
        ConfigOpt.SetOption("exp_width", devices(0).width.ToString)
        ConfigOpt.SetOption("exp_height", devices(0).height.ToString)
        ConfigOpt.SetOption("use_borders", devices(0).use_borders)
        ConfigOpt.SetOption("use_system_date", devices(0).use_system_date)
        ' The key is "use_batch", singular, although the field is use_batches.
        ConfigOpt.SetOption("use_batch", devices(0).use_batches.ToString)
        ConfigOpt.SetOption("batch_size", devices(0).batch_size.ToString)
        ConfigOpt.SetOption("filterstring", devices(0).filterstring)
        ConfigOpt.SetOption("file_extensions", devices(0).file_extensions)
        ConfigOpt.SetOption("checkstring", devices(0).checkstring)
        ConfigOpt.SetOption("delete_subfolder", devices(0).delete_subfolder)
        ConfigOpt.SetOption("delete_files", devices(0).delete_files)
        ConfigOpt.SetOption("dest_size_index", devices(0).dest_size.ToString)
        ConfigOpt.SetOption("dest_size", devices(0).dest_size.ToString)
        ConfigOpt.SetOption("unit_size", devices(0).unit_size.ToString)

        ' "0" is the array index of the Default profile whose values were copied above, and the
        ' name on the next line comes from the same element.
        ConfigOpt.SetOption("current_device", "0")
        ConfigOpt.SetOption("current_devicename", devices(0).name)
        ' Stored as the text "False", the same form Boolean.ToString produces for the profile
        ' flags.
        ConfigOpt.SetOption("do_not_preview_mm", "False")

        ' Prefixing starts off. prefix_number below still sets the starting number for when it is
        ' turned on.
        ConfigOpt.SetOption("use_prefix", "False")
        ' Numbering starts at 1. ImageFile skips saving a picture that already exists only when
        ' this value differs from 1.
        ConfigOpt.SetOption("prefix_number", "1")
        ' Stored as the text "True".
        ConfigOpt.SetOption("override", "True")

        ' All layout values are stored as strings of whole numbers.
        ConfigOpt.SetOption("thumbsize", "3")
        ConfigOpt.SetOption("main_frm_height", "677")
        ' The magnify window and the DPF window share x = 620. The magnify window's top of 50 plus
        ' its height of 355 gives 405, which is frm_dpf_y, so the DPF window starts where the
        ' magnify window ends.
        ConfigOpt.SetOption("frm_magnify_x", "620")
        ConfigOpt.SetOption("frm_magnify_y", "50")
        ConfigOpt.SetOption("frm_magnify_height", "355")
        ConfigOpt.SetOption("frm_magnify_width", "502")
        ConfigOpt.SetOption("frm_dpf_x", "620")
        ConfigOpt.SetOption("frm_dpf_y", "405")
        ConfigOpt.SetOption("do_not_show", "False")

        ' Runs last, after the device entries, the current settings and the window defaults have
        ' all been set.
        ConfigOpt.Store()

    End Sub

End Module
