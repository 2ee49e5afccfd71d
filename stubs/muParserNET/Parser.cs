// Stand-in for the older muParserNET wrapper (muParserNET.Parser, muParserNET.ParserVariable): the
// names its callers use, for the parser of stubs/muParserNET2, which does the parsing and computing.
namespace muParserNET
{
    public class Parser : muParserNET2.Parser
    {
        public Parser() : base(EBaseType.tpDOUBLE) { }
    }

    public class ParserVariable : muParserNET2.ParserVariable
    {
        public ParserVariable(double value) : base(value) { }
    }
}
