' Turns one source picture into an exported JPEG, and also orders file entries by name.
' Constructing an ImageFile does all the work in one pass. It scales the picture to a target box
' (the first screen's size when frmMain.exp_size_index is 0) and can centre it on a black canvas.
' It can stamp the current time into date properties 36867 and 36868, then copies the metadata
' across and saves the result. With frmMain.use_prefix set, it first picks a six-digit number from
' the prefixes of files already in frmMain.strFolderName. Its counters live in shared fields and
' in frmExportReport.intcount, which each constructor resets to frmMain.prefix_number on the way
' out.
Imports System.IO
Imports System.Drawing.Imaging

#Region "Classes and sub-classes"

''' <summary>
''' Creating an instance writes the exported file as a side effect; nothing is left to call
''' afterwards.
''' </summary>
Public Class ImageFile

    ''' <summary>
    ''' Shared, 1-based Collection of full paths found in the destination folder; it is filled and
    ''' cleared inside a single constructor run, so it starts empty for each picture.
    ''' </summary>
    Public Shared filenamelist As New Collection
    Public imgThumbnail As Bitmap    ' thumbnail image
    Public imgSmaller As Bitmap      ' larger preview image
    ''' <summary>
    ''' Bare name after the last separator; it becomes the saved name and is compared with existing
    ''' names once their prefix is stripped.
    ''' </summary>
    Public Filename As String            ' the filename for this object
    ''' <summary>
    ''' Source path up to and including the last separator, found by cutting Filename's length off
    ''' the end.
    ''' </summary>
    Public Foldername As String          ' the foldername for this object
    Public File_name As String

    ''' <summary>
    ''' Shared holders for the two date items; they are set to Nothing before each read, so a
    ''' picture lacking the tags never reuses the previous picture's items.
    ''' </summary>
    Private Shared property36867 As System.Drawing.Imaging.PropertyItem
    Private Shared property36868 As System.Drawing.Imaging.PropertyItem

    Sub New(ByVal strFullFilename As String, ByVal strFolderName As String, ByVal intWidth As Integer, ByVal intHeight As Integer, ByVal intFileNumber As Integer)

        Dim originalImage As Image = Image.FromFile(strFullFilename)
        Dim width As Integer = originalImage.Width
        Dim height As Integer = originalImage.Height
        ' The / operator divides as Double, so the ratio keeps its fraction even though width and
        ' height are Integers.
        Dim aspectRatio = width / height
        Dim intNewWidth As Integer
        Dim intNewHeight As Integer
        Dim aspectRatio_new As Double
        Dim resizedImage As Bitmap
        Dim LetterBoxImage As Bitmap
        Dim image_file_list As New List(Of String)
        Dim grPhoto As Graphics
        Dim Date_Taken_as_String As String
        Dim object_enc As System.Text.Encoding

        ' With no separator, LastIndexOf returns -1 and the whole string becomes Filename.
        Filename = strFullFilename.Substring(strFullFilename.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
        Foldername = strFullFilename.Substring(0, strFullFilename.Length - Filename.Length)

        Dim Xoffset As Integer
        Dim Yoffset As Integer

        ' Get new height/width
        ' (centered around same aspect ratio

        If frmMain.exp_size_index = 0 Then
            ' The first screen's full bounds replace the passed size, so the export matches that
            ' display.
            Dim screens() As Screen

            Dim bounds As Rectangle

            screens = Screen.AllScreens

            bounds = screens(0).Bounds
            intWidth = bounds.Width
            intHeight = bounds.Height

        End If

        aspectRatio_new = intWidth / intHeight

        ' A source narrower than the box fills its height; for example, 4000x3000 into 800x480
        ' gives 640x480 with Xoffset (800-640)/2 = 80. A wider source fills the width and is
        ' centred vertically instead.
        If (aspectRatio < aspectRatio_new) Then
            intNewHeight = intHeight
            ' The Double product is rounded on assignment to the Integer.
            intNewWidth = width * intHeight / height
            Xoffset = (intWidth - intNewWidth) / 2
            Yoffset = 0
        Else
            intNewWidth = intWidth
            intNewHeight = height * intWidth / width
            Yoffset = (intHeight - intNewHeight) / 2
            Xoffset = 0
        End If

        Dim recRect As New Rectangle(0, 0, intNewWidth, intNewHeight)

        resizedImage = New Bitmap(intNewWidth, intNewHeight)

        LetterBoxImage = New Bitmap(intWidth, intHeight)

        ' Create new Graphics area and draw image
        grPhoto = Graphics.FromImage(resizedImage)

        grPhoto.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        grPhoto.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        grPhoto.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality

        grPhoto.DrawImage(originalImage, recRect, 0, 0, width, height, GraphicsUnit.Pixel)
        grPhoto.Dispose()


        ' With borders the output is the full target box with black bars; without them it is only
        ' the scaled size, smaller than the box in one dimension.
        If frmMain.use_borders Then
            grPhoto = Graphics.FromImage(LetterBoxImage)
            grPhoto.Clear(Color.Black)
            grPhoto.DrawImage(resizedImage, Xoffset, Yoffset)
            grPhoto.Dispose()
            resizedImage.Dispose()
        Else
            LetterBoxImage.Dispose()
            LetterBoxImage = resizedImage

        End If


        ' Generate DateTaken metadata
        If frmMain.use_system_date = True Then

            object_enc = System.Text.Encoding.UTF8

            ' The EXIF date form, written with the invariant culture so that no culture's
            ' separators or calendar change it.
            Date_Taken_as_String = Now.ToString("yyyy:MM:dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)

            property36867 = Nothing

            property36868 = Nothing
            ' GetPropertyItem throws when the picture lacks a tag, and the second read is skipped
            ' if the first throws.
            Try
                property36867 = originalImage.GetPropertyItem(36867)
                property36868 = originalImage.GetPropertyItem(36868)

            Catch ex As Exception
                ' Template items are borrowed from dummy_image.jpg beside the executable, so
                ' pictures without date tags can still receive them.
                If property36867 Is Nothing Or property36868 Is Nothing Then

                    Dim fs1 As New System.IO.FileStream(Application.StartupPath & IO.Path.DirectorySeparatorChar & "dummy_image.jpg", IO.FileMode.OpenOrCreate, IO.FileAccess.Read)
                    Dim length As Integer = fs1.Length
                    Dim bytes(length) As Byte
                    Dim Img As Image = Nothing

                    Try

                        Call fs1.Read(bytes, 0, (length))

                        Dim dummy_stream As New MemoryStream
                        dummy_stream.Write(bytes, 0, bytes.Length)

                        Img = Image.FromStream(dummy_stream)
                        property36867 = Img.GetPropertyItem(36867)
                        property36868 = Img.GetPropertyItem(36868)

                    Catch ex2 As Exception

                        Dim dialog As MsgBoxResult = MessageBox.Show("The system file 'Dummy_Image' is missing from Program Files!" & _
                        vbNewLine & vbNewLine & _
                       "DPF Manager will temporarily disable 'Date Taken on Export' feature," & _
                       vbNewLine & vbNewLine & _
                       "until 'Dummy_Image' is replaced (to do this run installer again) and restart application.",
                       "Problems with missing application file", MessageBoxButtons.OK, MessageBoxIcon.Error,
                       MessageBoxDefaultButton.Button1)
                        ' Clearing the shared frmMain setting turns the date step off for every
                        ' later picture.
                        If dialog = MsgBoxResult.Ok Then
                            frmMain.use_system_date = False
                        End If

                    Finally
                        ' The fallback file and picture are released whether or not the tags came.
                        fs1.Close()
                        If Img IsNot Nothing Then Img.Dispose()
                    End Try

                End If

            End Try

            ' Both items are needed; the value becomes the UTF-8 bytes of the 19-character date
            ' string.
            If property36867 IsNot Nothing And property36868 IsNot Nothing Then
                property36867.Value = object_enc.GetBytes(Date_Taken_as_String)

                ' Written to the original rather than the output, so the copy loop below carries
                ' the new dates along with the rest of the metadata.
                ' A graphics library that can't write properties (Mono's) throws
                ' NotSupportedException: the picture then goes on without the new dates.
                Try
                    originalImage.SetPropertyItem(property36867)

                    property36868.Value = object_enc.GetBytes(Date_Taken_as_String) 'timestamp

                    originalImage.SetPropertyItem(property36868)
                Catch ex As NotSupportedException
                End Try
            End If

        End If


        ' This runs after the dates were written to the original, so the copied items include
        ' them.
        Dim propertyItemList = originalImage.PropertyItems
        ' Where the graphics library can't write properties, the picture is saved without them.
        Try
            For Each propertyItem In propertyItemList
                LetterBoxImage.SetPropertyItem(propertyItem)
            Next
        Catch ex As NotSupportedException
        End Try

        If frmMain.use_prefix = True Then
            ' Target starts at intcount, which is reset to prefix_number at the end of every
            ' constructor, so each picture scans from the start number again.
            Dest_Prefix_number = frmMain.prefix_number

            Target_Prefix_number = frmExportReport.intcount


            Dim image_files_existing() As String
            ' The listing comes from frmMain.strFolderName, while the save below uses the
            ' strFolderName argument.
            image_files_existing = System.IO.Directory.GetFiles(frmMain.strFolderName)

            For Each strFileName As String In image_files_existing

                Dim file_ext As String = strFileName.Substring(strFileName.LastIndexOf(".") + 1).ToLower

                If file_ext <> "lnk" And file_ext <> "dpf" Then

                    ' When do_not_delete is True nothing is collected, the scan is skipped and the
                    ' target stays at intcount.
                    If frmMain.do_not_delete = False Then
                        filenamelist.Add(strFileName)
                    End If


                End If

            Next

            ' number of files is not empty - then sort and check which is not in correct sequence
            If filenamelist.Count <> 0 Then

                ' Collection indexes start at 1, unlike the List filled here.
                For i As Integer = 1 To filenamelist.Count

                    File_name = filenamelist.Item(i).Substring(filenamelist.Item(i).LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
                    image_file_list.Add(File_name)
                Next

                ' Zero-padded six-digit prefixes sort in numeric order as text, so the scan meets
                ' them ascending.
                image_file_list.Sort()

                For Each S As String In image_file_list
                    Console.WriteLine(S)
                Next

                For i As Integer = 0 To filenamelist.Count - 1

                    File_name = image_file_list.Item(i).Substring(image_file_list.Item(i).LastIndexOf(IO.Path.DirectorySeparatorChar) + 1).ToLower

                    If File_name.Contains("_") Then
                        Dim pos_of_sep As Integer = File_name.IndexOf("_")
                        Try
                            ' Implicit conversion to Integer; a failure is swallowed and keeps the
                            ' shared value left from an earlier name or picture.
                            Found_Prefix_Number = Left(File_name, pos_of_sep)

                        Catch ex As Exception

                        End Try


                        For k As Integer = 0 To image_file_list.Count - 1

                            ' For example, "000003_beach.jpg" gives "beach.jpg"; a name without an
                            ' underscore stays whole because IndexOf returns -1.
                            Dim Filename_with_no_prefix As String = Right(image_file_list.Item(k), Len(image_file_list.Item(k)) - (image_file_list.Item(k).IndexOf("_") + 1))

                            ' The same picture already exported under some prefix is skipped,
                            ' jumping past both the save and the sleep, except when the start
                            ' number is 1.
                            If Filename = Filename_with_no_prefix And Dest_Prefix_number <> 1 Then
                                Dup_Found = True

                                GoTo do_not_save
                            End If
                        Next


                        ' Trace with start 1 and files 000001_a, 000002_b, 000004_c: 1 and 2 each
                        ' match and raise the target to 3. Then 4 matches neither the target nor
                        ' intcount 1 and is larger, so the gap is taken: intcount becomes 3 and
                        ' the picture is saved as 000003_.
                        If Found_Prefix_Number >= Target_Prefix_number Then
                            If Found_Prefix_Number = Target_Prefix_number Then
                                Target_Prefix_number = Target_Prefix_number + 1

                            ElseIf Found_Prefix_Number = frmExportReport.intcount Then

                                GoTo save_file

                            ElseIf Found_Prefix_Number > Target_Prefix_number Then
                                Remembered_index = i - 1
                                frmExportReport.intcount = Target_Prefix_number

                                GoTo save_file

                            Else
                                Target_Prefix_number = Found_Prefix_Number + 1 ' sometimes return same number of files remaining - always increment to next number
                                Remembered_index = i + 1
                                GoTo save_file
                            End If
                        End If

                    End If

                    Remembered_index = i + 1

                Next

            End If

save_file:
            ' If the scan finds no gap, the target is one past the last consecutive prefix, for
            ' example 000003_ after 000001 and 000002.
            LetterBoxImage.Save(strFolderName & IO.Path.DirectorySeparatorChar & Target_Prefix_number.ToString("000000") & "_" & Filename, ImageFormat.Jpeg)
        Else
            LetterBoxImage.Save(strFolderName & IO.Path.DirectorySeparatorChar & Filename, ImageFormat.Jpeg)
        End If


        ' The date string has one-second resolution, so waiting just over a second keeps the next
        ' picture from getting the same timestamp.
        If frmMain.use_system_date = True Then Threading.Thread.Sleep(1005)
do_not_save:

        ' Also reached from the duplicate jump, so both bitmaps are released whether or not a file
        ' was written.
        originalImage.Dispose()
        LetterBoxImage.Dispose()

        image_file_list.Clear()
        filenamelist.Clear()
        frmExportReport.intcount = frmMain.prefix_number

    End Sub

    ''' <summary>
    ''' Shared, so these values outlive each instance; Dup_Found is only ever set to True here.
    ''' </summary>
    Public Shared Remembered_index As Integer
    Public Shared Target_Prefix_number As Integer
    Public Shared Dest_Prefix_number As Integer
    Public Shared Found_Prefix_Number As Integer
    Public Shared Dup_Found As Boolean

    ''' <summary>
    ''' An instance shows as its bare file name wherever it is turned to text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Filename
    End Function

End Class

#End Region

#Region "Sorting"
''' <summary>
''' Orders FileInfo objects by Name alone, for APIs that take a non-generic IComparer.
''' </summary>
Public Class DateComparer
    Implements System.Collections.IComparer

    Public Function Compare(ByVal info1 As Object, _
        ByVal info2 As Object) As Integer _
        Implements System.Collections.IComparer.Compare

        ' Implicit conversion from Object; any other argument type throws InvalidCastException.
        Dim file1 As System.IO.FileInfo = info1
        Dim file2 As System.IO.FileInfo = info2

        Dim name1 As String = file1.Name
        Dim name2 As String = file2.Name

        ' The > and < operators follow the project's Option Compare setting, so case may or may
        ' not matter.
        If name1 > name2 Then
            Return 1
        ElseIf name1 < name2 Then
            Return -1
        Else
            Return 0
        End If
    End Function
End Class
#End Region
