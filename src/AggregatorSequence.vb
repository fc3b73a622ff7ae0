''' <summary>
''' Hands out two persisted counters, a sequence number and a generate index, either from the local
''' settings or from a shared sequence.dat file in a configured folder. Each public method takes the
''' shared path when the external store is selected and a folder is set, and otherwise the local
''' path. The file holds two 32-bit integers, the sequence at offset 0 and the generate index at
''' offset 4, in machine byte order. Each call advances only its own counter and copies the next
''' value back into settings, so the local value acts as a floor for the file.
''' </summary>
Public Class AggregatorSequence
    ''' <summary>
    ''' The IOException is rethrown on the 21st failed attempt, after about one second of 50 ms
    ''' pauses.
    ''' </summary>
    Const RETRY_LIMIT As Integer = 20

    Shared Function NextSequence() As Integer
        If Settings.AifSequenceSource = clsSettings.SequenceSource.ExternalStore AndAlso Not String.IsNullOrEmpty(Settings.AifSequenceExternalStore) Then
            NextSequence = GetNextSequence(Settings.AifSequenceExternalStore)
            ' Storing the value after the one returned keeps the local floor in step with the
            ' file.
            Settings.AifSequenceNumber = NextSequence + 1
            Settings.SaveSettings()
        Else
            ' Returns the current value, then saves the incremented one.
            NextSequence = Settings.AifSequenceNumber
            Settings.AifSequenceNumber += 1
            Settings.SaveSettings()
        End If
    End Function

    Shared Function NextGenerate() As Integer
        If Settings.AifSequenceSource = clsSettings.SequenceSource.ExternalStore AndAlso Not String.IsNullOrEmpty(Settings.AifSequenceExternalStore) Then
            NextGenerate = GetNextGenerate(Settings.AifSequenceExternalStore)
            Settings.CreditGenerateIndex = NextGenerate + 1
            Settings.SaveSettings()
        Else
            NextGenerate = Settings.CreditGenerateIndex
            Settings.CreditGenerateIndex += 1
            Settings.SaveSettings()
        End If
    End Function

    Private Shared Function GetNextSequence(ByVal strFilePath As String) As Integer
        Dim intRet As Integer
        Dim intGen As Integer
        Dim abytBuffer(7) As Byte
        Dim intTryCount As Integer

        Do
            Try
                ' FileShare.None holds the file exclusively for the whole read and write, so
                ' concurrent callers wait in the retry loop. OpenOrCreate yields an empty file on
                ' first use.
                Using fsSequence As New System.IO.FileStream(System.IO.Path.Combine(strFilePath, "sequence.dat"), System.IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite, IO.FileShare.None)
                    ' A file shorter than 8 bytes is seeded from both settings values.
                    If fsSequence.Length < 8 Then
                        intRet = Settings.AifSequenceNumber
                        intGen = Settings.CreditGenerateIndex
                    Else
                        fsSequence.Read(abytBuffer, 0, 8)
                        intRet = BitConverter.ToInt32(abytBuffer, 0)
                        intGen = BitConverter.ToInt32(abytBuffer, 4)
                    End If

                    ' If the file holds 5 and the setting is 8, this returns 8 and stores 9.
                    If intRet < Settings.AifSequenceNumber Then intRet = Settings.AifSequenceNumber

                    ' Reading moved the position, so both fields are rewritten from the start. The
                    ' generate index is kept unchanged.
                    fsSequence.Seek(0, IO.SeekOrigin.Begin)
                    fsSequence.Write(BitConverter.GetBytes(intRet + 1), 0, 4)
                    fsSequence.Write(BitConverter.GetBytes(intGen), 0, 4)
                End Using
            Catch ex As IO.IOException
                System.Threading.Thread.Sleep(50)
                intTryCount += 1
                If intTryCount > RETRY_LIMIT Then Throw
                Continue Do
            End Try
            Exit Do
        Loop
        Return intRet

    End Function

    Private Shared Function GetNextGenerate(ByVal strFilePath As String) As Integer
        Dim intRet As Integer
        Dim intGen As Integer
        Dim abytBuffer(7) As Byte
        Dim intTryCount As Integer

        Do
            Try
                Using fsSequence As New System.IO.FileStream(System.IO.Path.Combine(strFilePath, "sequence.dat"), System.IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite, IO.FileShare.None)
                    If fsSequence.Length < 8 Then
                        intRet = Settings.AifSequenceNumber
                        intGen = Settings.CreditGenerateIndex
                    Else
                        fsSequence.Read(abytBuffer, 0, 8)
                        intRet = BitConverter.ToInt32(abytBuffer, 0)
                        intGen = BitConverter.ToInt32(abytBuffer, 4)
                    End If

                    ' Mirrors the sequence floor, applied to the generate index.
                    If intGen < Settings.CreditGenerateIndex Then intGen = Settings.CreditGenerateIndex

                    fsSequence.Seek(0, IO.SeekOrigin.Begin)
                    fsSequence.Write(BitConverter.GetBytes(intRet), 0, 4)
                    fsSequence.Write(BitConverter.GetBytes(intGen + 1), 0, 4)
                End Using
            Catch ex As IO.IOException
                System.Threading.Thread.Sleep(50)
                intTryCount += 1
                If intTryCount > RETRY_LIMIT Then Throw
                Continue Do
            End Try
            Exit Do
        Loop
        Return intGen

    End Function

End Class
