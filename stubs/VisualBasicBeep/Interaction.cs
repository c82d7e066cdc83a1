// Stand-in for Microsoft.VisualBasic.Interaction.Beep: Mono's Visual Basic run-time library has
// an empty Beep, so Watching's fallback alert (when its WAV can't be played) would be silent.
// This one sounds the terminal bell: the bell character on standard error, with a line that
// says so.
namespace Microsoft.VisualBasic
{
    public static class Interaction
    {
        public static void Beep()
        {
            System.Console.Error.WriteLine("Beep stand-in: \a");
        }
    }
}
