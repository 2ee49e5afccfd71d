/*
 * Simulated test and stress module that puts random numbers into a fixed result table and does not
 * touch any hardware or database. The constructor builds the only result table, with two result
 * rows. RunTest and RunStress then overwrite the value column of that table in place rather than
 * adding new results. Because ClearResults does nothing, the table built at construction stays in
 * place between runs.
 */
using Quasi97;
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using x12core;

namespace x12TestsApp
{
	public class Sim12x : clsQSTTestNET, iStressModule
	{
		/// <summary>
		/// Returned by TestID, so every instance reports the same ID.
		/// </summary>
		static public string SharedTestID = "12xSim";

		Random rnd = new Random();
		/// <summary>
		/// Registered as the "RND Seed" parameter, and RunStress returns it unchanged as its
		/// result.
		/// </summary>
		float RNDSeed = 1f;

		// ==============================================================
		#region Ctor/Dtor

		public Sim12x()
		{
			// The parameter is bound by the property name "RNDSeed" and typed from the field's
			// current value, which is float.
			colParameters.Add(new clsTestParam(this, "RND Seed", "RNDSeed", RNDSeed.GetType(), true));
			colResultNames.Add(new ResultName("PartRef"));
			colResultNames.Add(new ResultName("Elapsed time (ms)"));

			// Clearing first leaves exactly one ResultNet, and RunTest and RunStress address it as
			// index 0.
			colResults.Clear();
			colResults.Add(new ResultNet());
			colResults[0].AddResult2("PartRef", "", 1, false);
			colResults[0].AddResult2("Elapsed time (ms)", "", 1, true);
		}

		#endregion

		// ==============================================================
		#region Test functions
		//-------------------------------
		public override void RunTest()
		{
			if (colResults.Count == 0)
				colResults.Add(new ResultNet());

			// Writes a new non-negative random int into column 1 of row 0 on each run.
			colResults[0].Results.Rows[0][1] = rnd.Next();

			colResults[0].AddInfo2(this, 0, modMain.qst.QuasiParameters.CurInfo);
		}
		#endregion
		#region Q97 Parent functions
		//----------------
		public DateTime StartDate { get; set; }
		//-------------------------------
		public float ExpectedExecutionTime => 10 * (float)rnd.NextDouble();

		//--------------------------
		public float RunStress(short doPartial)
		{

			// Upper bound is exclusive, so the value is 0 to 499.
			int rndint = rnd.Next(0, 500);

			colResults[0].Results.Rows[0][1] = rnd.Next();
			// Row 1 gets the bounded value, for example 237, while row 0 gets an unbounded random
			// int.
			colResults[0].Results.Rows[1][1] = rndint;

			return RNDSeed;
		}
		//--------------------------
		public void FinalCleanup()
		{
		}
		#endregion
		//-------------------------------------
		public override List<short> CheckRecords(string NewDBase)
		{
			// Always reports the single value 1, whatever database path is passed.
			var res = new List<short>();

			res.Add(1);
			return res;
		}
		//-------------------------------
		public override void ClearResults(bool doRefreshPlot = false)
		{
		}
		//-------------------------------------
		public override short ContainsGraph
		{
			get
			{
				return e12TestGraph.egNone;
			}
		}
		//-------------------------------------
		public override bool ContainsResultPerCycle => false;
		//-------------------------------------
		public override bool DualChannelCapable => true;
		//-------------------------------------
		public override uint FeatureVector => 0u;
		//-------------------------------------
		public override void RemoveRecord()
		{
		}
		//-------------------------------------
		public override void RestoreParameters()
		{
		}

		//-------------------------------------
		public override void SetDBase(ref string NewDBase, ref object voidParam)
		{
		}
		//-------------------------------
		public override void StoreParameters()
		{
		}

		//--------------------------
		public override string TestID
		{
			get { return SharedTestID; }
		}
	}
}
