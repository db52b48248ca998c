// Asks the local time service at the URL of the first argument (the stand-in in
// stubs/TimeServices) for each ZIP code that follows, then for the first again through Begin/End.
using System;
using Alethea;

static class Program
{
    static void Main(string[] args)
    {
        var service = new LocalTime { Url = args[0] };
        for (int i = 1; i < args.Length; i++)
            Print(args[i], () => service.LocalTimeByZipCode(args[i]));
        Print(args[1] + " (Begin/End)", () => service.EndLocalTimeByZipCode(service.BeginLocalTimeByZipCode(args[1], null, null)));
    }

    static void Print(string zipCode, Func<string> call)
    {
        try
        {
            Console.WriteLine(zipCode + ": " + call());
        }
        catch (Exception e)
        {
            Console.WriteLine(zipCode + ": " + e.Message);
        }
    }
}
