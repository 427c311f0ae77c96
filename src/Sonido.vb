''' <summary>
''' Plays a tune on the system speaker. Each note's Tone is the frequency in hertz and its Duration
''' is the length in milliseconds passed to Console.Beep, while a Tone of zero is a silent pause.
''' Play runs on the calling thread and returns only when the last note ends.
''' </summary>
Friend Class Sonido
    Public Shared Sub Play(Optional Notas As Note() = Nothing)
        ' Applies when the argument is omitted or Nothing; the default tune has ten quarters and
        ' three halves, 6400 ms in total. An empty array plays nothing.
        If IsNothing(Notas) Then Notas = {New Note(Tone.B, Duration.QUARTER),
                                     New Note(Tone.A, Duration.QUARTER),
                                     New Note(Tone.GbelowC, Duration.QUARTER),
                                     New Note(Tone.A, Duration.QUARTER),
                                     New Note(Tone.B, Duration.QUARTER),
                                     New Note(Tone.B, Duration.QUARTER),
                                     New Note(Tone.B, Duration.HALF),
                                     New Note(Tone.A, Duration.QUARTER),
                                     New Note(Tone.A, Duration.QUARTER),
                                     New Note(Tone.A, Duration.HALF),
                                     New Note(Tone.B, Duration.QUARTER),
                                     New Note(Tone.D, Duration.QUARTER),
                                     New Note(Tone.D, Duration.HALF)}

        For Each Nota In Notas
            ' Rests must skip Console.Beep, which rejects frequencies below 37 Hz.
            If Nota.NoteTone = 0 Then
                System.Threading.Thread.Sleep(Nota.NoteDuration)
            Else
                Console.Beep(Nota.NoteTone, Nota.NoteDuration)
            End If
        Next
    End Sub

    Friend Enum Tone
        REST = 0
        GbelowC = 196
        A = 220
        Asharp = 233
        B = 247
        C = 262
        Csharp = 277
        D = 294
        Dsharp = 311
        E = 330
        F = 349
        Fsharp = 370
        G = 392
        Gsharp = 415
    End Enum

    Friend Enum Duration
        WHOLE = 1600
        ''' <summary>
        ''' Integer division halves each step: 800, 400, 200 and 100 ms.
        ''' </summary>
        HALF = WHOLE \ 2
        QUARTER = HALF \ 2
        EIGHTH = QUARTER \ 2
        SIXTEENTH = EIGHTH \ 2
    End Enum

    ''' <summary>
    ''' Immutable pair; a default Note has tone REST and zero duration, so it plays as a 0 ms pause.
    ''' </summary>
    Friend Structure Note
        Private ReadOnly toneVal As Tone
        Private ReadOnly durVal As Duration

        Public Sub New(frequency As Tone, time As Duration)
            toneVal = frequency
            durVal = time
        End Sub

        Public ReadOnly Property NoteTone() As Tone
            Get
                Return toneVal
            End Get
        End Property

        Public ReadOnly Property NoteDuration() As Duration
            Get
                Return durVal
            End Get
        End Property
    End Structure

End Class
