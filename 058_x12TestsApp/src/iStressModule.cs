using System;

namespace x12TestsApp
{
    /// <summary>
    /// A test that the Life Cycle test runs as a stress step: it is given the cycle's start date,
    /// tells how long one run takes, runs and cleans up after the last cycle.
    /// </summary>
    public interface iStressModule
    {
        DateTime StartDate { get; set; }
        float ExpectedExecutionTime { get; }
        float RunStress(short doPartial);
        void FinalCleanup();
    }
}
