namespace SelriVel.Search.FastSearch
{
    /// <summary>
    /// Console entry point with an empty body.
    /// </summary>
    class Program
    {
        static void Main(string[] args)
        { 
        }
    }
}
