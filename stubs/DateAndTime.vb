' Stand-in for the two system clock setters of Microsoft.VisualBasic.DateAndTime that Mono's
' runtime refuses (PlatformNotSupportedException). Built only when the OS is not Windows; in the
' root namespace it is found before the imported module. It never changes the system clock: each
' value set is appended as one line to the file named by TSW_CLOCK, and without TSW_CLOCK it
' refuses as Mono does.
Module DateAndTime
    WriteOnly Property Today As Date
        Set(value As Date)
            SetClock("Today " & value.ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture))
        End Set
    End Property

    WriteOnly Property TimeOfDay As Date
        Set(value As Date)
            SetClock("TimeOfDay " & value.ToString("HH:mm:ss", Globalization.CultureInfo.InvariantCulture))
        End Set
    End Property

    Private Sub SetClock(line As String)
        Dim clock As String = Environment.GetEnvironmentVariable("TSW_CLOCK")
        If String.IsNullOrEmpty(clock) Then Throw New PlatformNotSupportedException()
        IO.File.AppendAllText(clock, line & vbLf)
    End Sub
End Module
