''' <summary>
''' Rewrites the stored device entries in a shifted exp_size numbering. It splits each "device"
''' &amp; index option on "%" into the sixteen device_props fields in a fixed order and bumps
''' exp_size. It then rebuilds the entry in the same order and writes it back under the same key.
''' </summary>
Module mdlUpdates
    ''' <summary>
    ''' Rewrites every stored device entry, moving exp_size values above 15 up by one. Each run
    ''' shifts them again, so frmMain's Load runs it once and records that in the options.
    ''' </summary>
    Public Sub Update163()
        Dim devices() As modMakeConfig.device_props
        Dim x As Integer
        ' A count of 0 skips the loop; text that is not an integer makes Parse throw before
        ' anything is rewritten.
        Dim no_of_devices As Integer = Integer.Parse(ConfigOpt.GetOption("no_devices"))
        Dim store As String
        Dim fields As String()
        For x = 0 To no_of_devices - 1
            ' The array grows on each pass to x + 1, one slot beyond the entry being filled.
            ReDim Preserve devices(x + 1)
            store = ConfigOpt.GetOption("device" & x)

            ' Every field, including the last, must end with "%": otherwise IndexOf gives -1 and
            ' Left throws on the negative length.
            devices(x).name = Left(store, store.IndexOf("%"))
            store = store.Substring(store.IndexOf("%") + 1)
            devices(x).exp_size = Integer.Parse(Left(store, store.IndexOf("%")))
            ' For example, 16 becomes 17 while 15 and below stay put.
            If devices(x).exp_size > 15 Then devices(x).exp_size = devices(x).exp_size + 1
            store = store.Substring(store.IndexOf("%") + 1)
            devices(x).width = Integer.Parse(Left(store, store.IndexOf("%")))
            store = store.Substring(store.IndexOf("%") + 1)
            devices(x).height = Integer.Parse(Left(store, store.IndexOf("%")))
            store = store.Substring(store.IndexOf("%") + 1)
            ' Booleans read with CBool are written back through ToString as "True" or "False",
            ' which CBool parses again.
            devices(x).use_borders = CBool(Left(store, store.IndexOf("%")))
            store = store.Substring(store.IndexOf("%") + 1)
            devices(x).use_system_date = CBool(Left(store, store.IndexOf("%")))

            store = store.Substring(store.IndexOf("%") + 1)
            devices(x).use_batches = CBool(Left(store, store.IndexOf("%")))
            store = store.Substring(store.IndexOf("%") + 1)
            devices(x).batch_size = Integer.Parse(Left(store, store.IndexOf("%")))
            store = store.Substring(store.IndexOf("%") + 1)
            devices(x).file_extensions = Left(store, store.IndexOf("%"))
            store = store.Substring(store.IndexOf("%") + 1)
            devices(x).filterstring = Left(store, store.IndexOf("%"))
            store = store.Substring(store.IndexOf("%") + 1)
            devices(x).checkstring = Left(store, store.IndexOf("%"))
            store = store.Substring(store.IndexOf("%") + 1)
            devices(x).delete_subfolder = CBool(Left(store, store.IndexOf("%")))
            store = store.Substring(store.IndexOf("%") + 1)
            devices(x).delete_files = CBool(Left(store, store.IndexOf("%")))
            store = store.Substring(store.IndexOf("%") + 1)
            devices(x).dest_size_index = Integer.Parse(Left(store, store.IndexOf("%")))
            store = store.Substring(store.IndexOf("%") + 1)
            devices(x).dest_size = Integer.Parse(Left(store, store.IndexOf("%")))
            store = store.Substring(store.IndexOf("%") + 1)
            devices(x).unit_size = Integer.Parse(Left(store, store.IndexOf("%")))


            ' Each field is followed by "%", including unit_size, so the rebuilt string parses
            ' again with this same code.
            fields = {devices(x).name, "%", devices(x).exp_size.ToString, "%", _
            devices(x).width.ToString, "%", devices(x).height.ToString, "%", _
            devices(x).use_borders.ToString, "%", devices(x).use_system_date.ToString, "%", _
            devices(x).use_batches.ToString, "%", devices(x).batch_size.ToString, "%", devices(x).file_extensions, "%", _
            devices(x).filterstring, "%", devices(x).checkstring, "%", _
            devices(x).delete_subfolder.ToString, "%", devices(x).delete_files.ToString, "%", _
            devices(x).dest_size_index.ToString, "%", devices(x).dest_size.ToString, "%", devices(x).unit_size.ToString, "%"}

            store = String.Concat(fields)
            ConfigOpt.SetOption("device" & x, store)
        Next
    End Sub

End Module
