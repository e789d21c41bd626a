/*
 * Console entry point that hands all work to a new RateService's Main.
 */
namespace B1_RateDLL
{
    internal static class Program
    {
        private static void Main()
        {
            new RateService().Main();
        }
    }
}
