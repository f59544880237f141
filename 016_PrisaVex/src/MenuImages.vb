' Exports item images stored as base64 text in the sc_mast_images table to files in a MenuImages
' folder beside the executable, and separately flattens a form's nested controls into one list.
' StartExportFireAndForget runs ExportMenuImages on a background task, with the _isRunning flag
' allowing only one export at a time. ExportMenuImages empties the folder, then reads rows in
' pages ordered by item_code. It turns each code into a file name with SafeFileName and strips any
' data-URI prefix with NormalizeBase64 before decoding and writing the bytes.
Imports System.Data.SqlClient
Imports System.IO

Public NotInheritable Class MenuImages
    Private Sub New()
    End Sub

    ''' <summary>
    ''' 0 means idle and 1 means an export is running; it is changed only through
    ''' Interlocked.Exchange.
    ''' </summary>
    Private Shared _isRunning As Integer = 0

    Public Shared Sub StartExportFireAndForget(Optional overwriteExisting As Boolean = False,
                                               Optional batchSize As Integer = 100,
                                               Optional pauseMsBetweenBatches As Integer = 25,
                                               Optional forceTcp As Boolean = True)
        ' Exchange returns the old value, so a call made while an export runs returns at once and
        ' its arguments are dropped rather than queued.
        If Threading.Interlocked.Exchange(_isRunning, 1) = 1 Then Exit Sub

        Threading.Tasks.Task.Run(Sub()
                                     Try
                                         ExportMenuImages(overwriteExisting, batchSize, pauseMsBetweenBatches, forceTcp)
                                     Catch
                                         ' keep fire-and-forget silent
                                     Finally
                                         ' Resetting in Finally lets later calls start again even
                                         ' when the export threw.
                                         Threading.Interlocked.Exchange(_isRunning, 0)
                                     End Try
                                 End Sub)
    End Sub

    Private Shared Sub ExportMenuImages(overwriteExisting As Boolean, batchSize As Integer, pauseMsBetweenBatches As Integer, forceTcp As Boolean)
        If batchSize <= 0 Then batchSize = 100
        If pauseMsBetweenBatches < 0 Then pauseMsBetweenBatches = 0

        Dim outputFolder As String = System.IO.Path.Combine(Application.StartupPath, "MenuImages")
        System.IO.Directory.CreateDirectory(outputFolder)
        ' Because the folder is emptied first, the File.Exists check with overwriteExisting False
        ' mostly skips names already written in this run, such as two codes that sanitize to the
        ' same name.
        ClearOutputFolder(outputFolder)

        Using conn = GetConnection(60)
            ' With no connection the export ends quietly and the emptied folder stays empty.
            If conn Is Nothing Then Exit Sub

            Dim lastItemCode As String = ""
            Dim firstPage As Boolean = True

            While True
                Dim readBatchCount As Integer = 0

                ' Keyset paging: @first_page reads the first page, and each later
                ' page starts after the last code read.
                Using cmd As New SqlCommand("SELECT TOP (@batch_size) item_code, item_image FROM sc_mast_images WITH (NOLOCK) WHERE (@first_page = 1 OR item_code > @last_item_code) ORDER BY item_code;", conn)
                    ' A timeout of 0 lets each page query run without a time limit.
                    cmd.CommandTimeout = 0
                    cmd.Parameters.AddWithValue("@batch_size", batchSize)
                    cmd.Parameters.AddWithValue("@last_item_code", lastItemCode)
                    cmd.Parameters.AddWithValue("@first_page", firstPage)

                    ' SequentialAccess requires columns to be read in order, so column 0 is always
                    ' read before column 1.
                    Using reader = cmd.ExecuteReader(CommandBehavior.SequentialAccess)
                        While reader.Read()
                            ' Every row is counted, skipped ones included, so the end-of-data test
                            ' below depends on rows returned rather than files written.
                            readBatchCount += 1

                            If reader.IsDBNull(0) Then
                                Continue While
                            End If

                            ' The untrimmed value is kept as the paging key, so the next page
                            ' compares against the exact stored code.
                            lastItemCode = Convert.ToString(reader.GetValue(0))
                            Dim rawItemCode As String = lastItemCode.Trim()
                            ' For example, " A/1 " is trimmed to "A/1" and then becomes the file
                            ' name "A_1", with no extension added.
                            Dim itemCode As String = SafeFileName(rawItemCode)
                            If String.IsNullOrWhiteSpace(itemCode) Then Continue While

                            If reader.IsDBNull(1) Then Continue While

                            Dim b64 As String = NormalizeBase64(Convert.ToString(reader.GetValue(1)))
                            If String.IsNullOrWhiteSpace(b64) Then Continue While

                            Dim bytes() As Byte
                            Try
                                bytes = Convert.FromBase64String(b64)
                            Catch
                                Continue While
                            End Try

                            Dim filePath As String = System.IO.Path.Combine(outputFolder, itemCode)
                            If Not overwriteExisting AndAlso System.IO.File.Exists(filePath) Then
                                Continue While
                            End If

                            System.IO.File.WriteAllBytes(filePath, bytes)
                        End While
                    End Using
                End Using

                firstPage = False
                ' A short page marks the end. With batchSize 100, a page of 37 rows stops the
                ' loop, while a final page of exactly 100 rows costs one more query that returns
                ' nothing.
                If readBatchCount < batchSize Then Exit While
                If pauseMsBetweenBatches > 0 Then Threading.Thread.Sleep(pauseMsBetweenBatches)
            End While
        End Using
    End Sub

    ''' <summary>
    ''' Failures while listing or deleting files are ignored, so a file that cannot be deleted stays
    ''' in place.
    ''' </summary>
    Private Shared Sub ClearOutputFolder(outputFolder As String)
        Try
            For Each f In System.IO.Directory.GetFiles(outputFolder)
                Try
                    System.IO.File.Delete(f)
                Catch
                End Try
            Next
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' For example, "data:image/png;base64,AAAA" becomes "AAAA". Text with a comma but no
    ''' data:image prefix is returned whole and then fails decoding.
    ''' </summary>
    Private Shared Function NormalizeBase64(raw As String) As String
        If String.IsNullOrWhiteSpace(raw) Then Return ""
        Dim b64 As String = raw.Trim()
        Dim idx As Integer = b64.IndexOf(","c)
        If b64.StartsWith("data:image", StringComparison.OrdinalIgnoreCase) AndAlso idx > -1 Then
            b64 = b64.Substring(idx + 1)
        End If
        Return b64
    End Function

    ''' <summary>
    ''' Each character invalid in a file name becomes an underscore, and the result is trimmed.
    ''' </summary>
    Private Shared Function SafeFileName(name As String) As String
        If String.IsNullOrWhiteSpace(name) Then Return ""
        Dim invalid = System.IO.Path.GetInvalidFileNameChars()
        Dim res As String = name
        For Each c In invalid
            res = res.Replace(c, "_"c)
        Next
        Return res.Trim()
    End Function

End Class

Public Class ControlsCollection
    Private m_controls As Collection

    Private m_ControlsCollection As ControlsCollection

    Private ReadOnly Property MyControls() As Collection
        Get
            Return m_ControlsCollection.Controls
        End Get
    End Property

    ''' <summary>
    ''' The walker does all its work in its constructor, so the walker object is never used after it
    ''' is built.
    ''' </summary>
    Public Sub New(myForm As Object)
        ' Each instance has its own list, which the walker fills.
        m_controls = New Collection

        Dim cWalk As ControlWalker = New ControlWalker(myForm, m_controls)
    End Sub

    Public ReadOnly Property Controls() As Collection
        Get
            Return m_controls
        End Get
    End Property

    Private Class ControlWalker
        Private mContainer As Object

        ''' <summary>
        ''' Container is late bound, so it needs Option Strict Off. Each child is added before its
        ''' own descendants, which gives a depth-first, parent-first order.
        ''' </summary>
        Public Sub New(Container As Object, found As Collection)
            Dim ChildControl As Control

            If Container.haschildren Then
                For Each ChildControl In Container.controls
                    found.Add(ChildControl)

                    If ChildControl.HasChildren Then
                        Dim cWalk As ControlWalker = New ControlWalker(ChildControl, found)
                    End If
                Next
            End If
        End Sub
    End Class

End Class
