namespace x12TestsApp
{
    /// <summary>
    /// ContainsGraph codes of the 12x tests: egNone for a test that draws no graph.
    /// </summary>
    public static class e12TestGraph
    {
        public const short egNone = 0;
    }
}
