' Asks the server time service at the URL of the first argument (the stand-in in
' stubs/TimeServices) for its eight answers, blocking, then through their Begin/End pairs.
Module Program
    Sub Main(ByVal args() As String)
        ' The first argument is required, because args(0) throws when no arguments are given; Url
        ' is set before any call uses it.
        Dim service As New ServerTime With {.Url = args(0)}
        ' Four forms are asked for in UTC and then four in the server's local time; the tests read
        ' them as text, an OLE Automation date, seconds counted from 1970 and a compact stamp.
        Console.WriteLine("GetUTC: " & service.GetUTC())
        Console.WriteLine("GetUTCSerial: " & service.GetUTCSerial())
        Console.WriteLine("GetUTCInt: " & service.GetUTCInt())
        Console.WriteLine("GetUTCDts: " & service.GetUTCDts())
        Console.WriteLine("GetLocal: " & service.GetLocal())
        Console.WriteLine("GetLocalSerial: " & service.GetLocalSerial())
        Console.WriteLine("GetLocalInt: " & service.GetLocalInt())
        Console.WriteLine("GetLocalDts: " & service.GetLocalDts())
        ' Each Begin call passes Nothing for its callback and state, and the End call follows at
        ' once, which waits until that answer has arrived.
        Console.WriteLine("Begin/EndGetUTC: " & service.EndGetUTC(service.BeginGetUTC(Nothing, Nothing)))
        Console.WriteLine("Begin/EndGetUTCSerial: " & service.EndGetUTCSerial(service.BeginGetUTCSerial(Nothing, Nothing)))
        Console.WriteLine("Begin/EndGetUTCInt: " & service.EndGetUTCInt(service.BeginGetUTCInt(Nothing, Nothing)))
        Console.WriteLine("Begin/EndGetUTCDts: " & service.EndGetUTCDts(service.BeginGetUTCDts(Nothing, Nothing)))
        Console.WriteLine("Begin/EndGetLocal: " & service.EndGetLocal(service.BeginGetLocal(Nothing, Nothing)))
        Console.WriteLine("Begin/EndGetLocalSerial: " & service.EndGetLocalSerial(service.BeginGetLocalSerial(Nothing, Nothing)))
        Console.WriteLine("Begin/EndGetLocalInt: " & service.EndGetLocalInt(service.BeginGetLocalInt(Nothing, Nothing)))
        Console.WriteLine("Begin/EndGetLocalDts: " & service.EndGetLocalDts(service.BeginGetLocalDts(Nothing, Nothing)))
    End Sub
End Module
