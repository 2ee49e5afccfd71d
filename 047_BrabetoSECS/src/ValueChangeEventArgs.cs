/*
 * Event argument classes that carry data for terminal display messages, remote commands, trace
 * text and variable value changes, each with public fields set only by its constructor. The two
 * request classes also hold reply details: transactionID, whether a reply is wanted, and which
 * stream and function the reply uses.
 */
using System;

namespace Brabeto.SECS
{
    public class TerminalDisplayEventArgs : EventArgs
    {
        public int tid;
        public string[] text;
        public bool replyWanted;
        public int replyStream;
        public int replyFunction;
        public int transactionID;

        public TerminalDisplayEventArgs(int tid, string[] text, int replyFunction, bool replyWanted, int transactionID)
        {
            this.tid = tid;
            this.text = text;
            // The reply stream is always 10 whatever the caller passes; only the reply function
            // comes from the arguments.
            this.replyStream = 10;
            this.replyFunction = replyFunction;
            this.replyWanted = replyWanted;
            this.transactionID = transactionID;
        }
    }

    public class RemoteCommandEventArgs : EventArgs
    {
        public int stream;
        public int function;
        public string rcmd;
        public string dataid;
        public string objspec;
        public string TsnCmdArgs;
        public bool replyWanted;
        public int replyFunction;
        public int transactionID;
        public string header;

        public RemoteCommandEventArgs(int function, string rcmd, 
         string dataid, string objspec, string TsnCmdArgs, 
         bool replyWanted, int transactionID, string header)
        {
            // Stream is fixed at 2, and the reply function is derived as the request function plus
            // one, so function 41 gives replyFunction 42.
            this.stream = 2;
            this.function = function;
            this.replyFunction = function + 1;
            this.rcmd = rcmd;
            this.dataid = dataid;
            this.objspec = objspec;
            this.TsnCmdArgs = TsnCmdArgs;
            this.replyWanted = replyWanted;
            this.transactionID = transactionID;
            this.header = header;
        }
    }

    public class SecsTraceEventArgs : EventArgs
    {
        public string traceType;
        public string text;

        public SecsTraceEventArgs(string traceType, string text)
        {
            this.text = text;
            this.traceType = traceType;
        }
    }

    public class ValueChangeEventArgs : EventArgs
    {
        /// <summary>
        /// Both name and value stay strings here; no parsing or checking is done.
        /// </summary>
        public string varname;
        public string newvalue;

        public ValueChangeEventArgs(string varname, string newvalue)
        {
            this.varname = varname;
            this.newvalue = newvalue;
        }
    }


}
