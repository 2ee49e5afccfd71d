/*
 * Stress and test module that drives the external temperature controller held in
 * modMain.ExTemperature and stores its settings in an OLE DB table keyed by Setup. RunStress calls
 * SetTemperature, which commands the setpoint and waits for settling, an abort or a timeout, then
 * soaks for SoakTime seconds. Settling is tracked in one flag that a notifier callback updates, or
 * that is polled directly when the notifier cannot be attached. RunTest records temperature,
 * ambient and humidity readings, and FinalCleanup can switch the heater off. The database
 * connection must be set through SetDBase before RestoreParameters or StoreParameters do anything.
 */
using Quasi97;
using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.Windows.Forms;
using x12core;

namespace x12TestsApp
{
	public class clsTemperature : clsQSTTestNET, iStressModule
	{
		/// <summary>
		/// Hides the base value and is passed as the module name to every ExceptionHandler call
		/// here.
		/// </summary>
		new const string ErrModID = "clsTemperature";
		const string MyTable = "HGA_Lifecycle_Temperature";

		OleDbConnection Dbptr;
		public static string SharedTestID = "12x_Temperature";

		// Public parameters
		float mvarTemperature;
		float mvarSoakTime;
		public int Timeout;
		public DateTime StartDate { get; set; } = DateTime.MinValue;

		DateTime LastStartDate;

		/// <summary>
		/// Shared between the wait loop in SetTemperature and TempEvents_SettlingChanged, which
		/// sets it from notifier events.
		/// </summary>
		bool TemperatureSettled;
		clsMessageExchange TempEvents;
		public bool HeaterOffAtTheEnd;


		#region NamedValues

		/// <summary>
		/// The same instance feeds RegisterResults2 and the AddResult2 calls in RunTest, so
		/// registered and recorded result names match.
		/// </summary>
		class nv
		{
			public string Temp = "Temperature";
			public string Amb = "Ambient";
			public string Hum = "Humidity";
		}
		nv myNV = new nv();

		#endregion

		// ==============================================================
		#region Properties
		//====================================================================
		public float SoakTime
		{
			get { return mvarSoakTime; }
			set { mvarSoakTime = value; }
		}
		public float Temperature
		{
			get { return mvarTemperature; }
			set { mvarTemperature = value; }
		}
		//--------------------------------------------------------------------
		public float ExpectedExecutionTime => 3 + SoakTime + 200;
		#endregion


		// ==============================================================
		#region Parent functions
		//===================================================================
		public float RunStress(short doPartial)
		{
			CStopWatchMM SWI;
			SWI = new CStopWatchMM();
			try
			{
				LastStartDate = StartDate;

				SetTemperature(mvarTemperature, Timeout);
				SWI.Reset();
				// SoakTime is in seconds and the stopwatch in milliseconds, hence the factor 1000.
				// DoEvents keeps the UI responsive, and an abort ends the soak early, but SoakTime
				// is still returned.
				while ((!modMain.qst.QuasiParameters.AbortTest && (SWI.ElapsedTimems() < SoakTime * 1000)))
				{
					System.Windows.Forms.Application.DoEvents();
				}

				return SoakTime;
			}
			catch (Exception excep)
			{
				modMain.ExceptionHandler("RunStress", excep, ErrModID);
				// Returns 0 instead of the soak time when setting the temperature or soaking
				// throws.
				return 0f;
			}
		}
		//===================================================================
		public void FinalCleanup()
		{
			if (HeaterOffAtTheEnd && (modMain.ExTemperature != null))
				modMain.ExTemperature.HeaterOff();
		}
		#endregion


		//====================================================================
		public clsTemperature()
		{
			//-----------------------------------------------
			RegisterResults2(myNV);

			colParameters.Add(new clsTestParam(this, "Temperature (deg)", "Temperature", Temperature.GetType(), true));
			colParameters.Add(new clsTestParam(this, "Soak Time (s)", "SoakTime", SoakTime.GetType(), true));
		}
		//-----------------------------------------
		~clsTemperature()
		{
			Dbptr = null;
		}
		//-------------------------------
		public string SetTemperature(double TempToSet, int tempsettimeout)
		{
			// Returns the measured temperature as text after waiting. It returns "0" when no
			// controller exists and "" when an exception is caught.
			string function = "";
			DateTime unknownT = new DateTime();
			double UnknownTemperature = 0;
			bool eventconnected = false;

			try
			{
				if (modMain.ExTemperature == null)
					return "0";

				unknownT = DateTime.Now;
				modMain.qst.QstStatus.Message = "Setting Temperature " + TempToSet.ToString("F1");

				// monitor settling changes
				TempEvents = new clsMessageExchange();
				TempEvents.SettlingChanged += TempEvents_SettlingChanged;

				object temp = TempEvents;
				dynamic pv = modMain.TempHOption.GetHandle();

				try
				{
					// If attaching the notifier throws, settling is polled with IsSettled inside
					// the loop instead.
					pv.AddNotifier(ref temp);
					eventconnected = true;
				}
				catch (Exception)
				{
					eventconnected = false;
				}

				// Below the controller minimum it only cools to that minimum, and the heater is
				// switched off after the wait. For example, with a minimum of 20, a target of 10
				// and a current reading of 35, it commands 20, waits, then turns the heater off.
				// If the current reading is already at or below the minimum, it counts as settled
				// at once.
				if (TempToSet < modMain.ExTemperature.MinimumTemperature)
				{
					if (modMain.ExTemperature.GetTemperature() > modMain.ExTemperature.MinimumTemperature)
					{
						float newtemp = modMain.ExTemperature.MinimumTemperature;
						TemperatureSettled = false;
						modMain.ExTemperature.SetTemperature(ref newtemp);
					}
					else
					{
						TemperatureSettled = true;
					}
				}
				else
				{
					float ftemp = (float)TempToSet;
					modMain.ExTemperature.SetTemperature(ref ftemp);

					TemperatureSettled = modMain.ExTemperature.IsSettled();
				}

				var startedT = DateTime.Now;
				do
				{
					System.Windows.Forms.Application.DoEvents();
					startedT = DateTime.Now;

					if (!eventconnected)
						TemperatureSettled = modMain.ExTemperature.IsSettled();

					if (TemperatureSettled)
						break; // when the temperature has settled
					if (modMain.qst.QuasiParameters.AbortTest)
						break; // when abortion is required

					// The timeout is counted from unknownT, taken before setup, so setup time
					// counts too. With a timeout of 600 the loop stops once more than 600 seconds
					// have passed.
					var span = startedT.Subtract(unknownT);
					if (span.TotalSeconds > tempsettimeout)
						break;
				}
				while (true);

				if (TempToSet < modMain.ExTemperature.MinimumTemperature)
					modMain.ExTemperature.HeaterOff();

				UnknownTemperature = Convert.ToDouble(modMain.ExTemperature.GetTemperature());
				// The notifier is removed only when it was attached. When an exception is caught
				// it is not removed.
				if (eventconnected)
				{
					pv.RemoveNotifier(ref temp);
					TempEvents = null;
				}
				function = UnknownTemperature.ToString();

				modMain.qst.QstStatus.Message = "";
				return function;
			}
			catch (Exception excep)
			{
				modMain.ExceptionHandler("SetTemperature", excep, ErrModID);
				return "";
			}
		}
		//--------------------------------------
		public double GetTemperature()
		{
			return modMain.ExTemperature.GetTemperature();
		}
		//--------------------------------------
		public double GetAmbient()
		{
			try
			{
				return modMain.ExTemperature.GetAmbient();
			}
			catch
			{
				return 0;
			}
		}
		//--------------------------------------
		public double GetHumidity()
		{
			try
			{
				return modMain.ExTemperature.GetHumidity();
			}
			catch
			{
				return 0;
			}
		}

		//============================
		void TempEvents_SettlingChanged(bool settled)
		{
			TemperatureSettled = settled;
		}

		//========================================
		public override List<short> CheckRecords(string NewDBase)
		{
			// Checks records in the HGA_Lifecycle_Temperature table through the base helper.
			return GenericCheckRecords(NewDBase, MyTable);
		}
		//-------------------------------
		public override void ClearResults(bool doRefreshPlot = false)
		{
			colResults.Clear();
			RaiseResultsCleared(doRefreshPlot);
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
		public override uint FeatureVector => 115u;
		//-------------------------------------
		public override void RemoveRecord()
		{
			// Removes this setup's record from the same table through the base helper.
			GenericRemoveRecord(ref Dbptr, MyTable);
		}
		//-------------------------------------
		public override void RestoreParameters()
		{
			if (Dbptr == null)
				return;
			try
			{
				Dbptr.Open();

				string sql = "SELECT * FROM HGA_Lifecycle_Temperature WHERE Setup=?";

				var cmd = new OleDbCommand(sql);
				cmd.Connection = Dbptr;
				cmd.Parameters.AddWithValue("@Setup", this.Setup);
				OleDbDataReader curReader = null;
				cmd.ExecuteScalar();

				curReader = cmd.ExecuteReader();

				// When no row exists for this Setup, a row holding only Setup is inserted and read
				// back, so that the reads below run on a fresh record.
				if (!curReader.Read())
				{
					// Insert new record
					curReader.Close();
					var cmd2 = new OleDbCommand("INSERT INTO HGA_Lifecycle_Temperature (Setup) VALUES (?)", Dbptr);
					cmd2.Parameters.AddWithValue("@Setup", this.Setup);

					cmd2.ExecuteNonQuery();
					cmd.ExecuteNonQuery();
					curReader = cmd.ExecuteReader();
					curReader.Read();
				}
				if (curReader != null)
				{
					mvarTemperature = Convert.ToSingle(curReader["Temperature"]);
					SoakTime = Convert.ToSingle(curReader["SoakTime"]);
					Timeout = Convert.ToInt32(curReader["TimeOut"]);
					HeaterOffAtTheEnd = Convert.ToBoolean(curReader["HeaterOFF"]);
				}
				curReader.Close();
				return;
			}
			catch (Exception excep)
			{
				modMain.ExceptionHandler("RestoreParameters", excep, ErrModID);
				return;
			}
			finally
			{
				// Runs on every exit path, so the connection opened above is always closed when it
				// is open.
				if (Dbptr.State != System.Data.ConnectionState.Closed)
					Dbptr.Close();
			}
		}
		//-------------------------------------
		public override void RunTest()
		{
			try
			{
				var nresults = new ResultNet();
				// Inserting at index 0 keeps the newest reading first in colResults.
				colResults.Insert(0, nresults);

				// Readings are stored as text with two decimals, for example 25.456 becomes
				// "25.46". Ambient and humidity fall back to "0.00" when their reads throw.
				nresults.AddResult2(myNV.Temp, GetTemperature().ToString("F2"), 1, false);
				nresults.AddResult2(myNV.Amb, GetAmbient().ToString("F2"), 1, false);
				nresults.AddResult2(myNV.Hum, GetHumidity().ToString("F2"), 1, false);
				nresults.AddInfo2(this, 0, modMain.qst.QuasiParameters.CurInfo);
			}
			catch (Exception excep)
			{
				modMain.ExceptionHandler("RunTest", excep, ErrModID);
			}
		}
		//---------------------------------------
		public override void SetDBase(ref string NewDBase, ref object voidParam)
		{
			GenericSetDBase(ref Dbptr, NewDBase);
		}
		//-------------------------------
		public override void StoreParameters()
		{
			if (Dbptr == null)
				return;
			System.Data.DataTable dt = new System.Data.DataTable();

			// The adapter selects this Setup's row so that Update can write it back.
			var da = new OleDbDataAdapter("SELECT * FROM HGA_Lifecycle_Temperature WHERE Setup=?", Dbptr);
			da.SelectCommand.Parameters.AddWithValue("@Setup", this.Setup);

			OleDbCommandBuilder cb = new OleDbCommandBuilder(da);
			// Brackets quote the table and column names in the generated update and insert
			// commands.
			cb.QuotePrefix = "[";
			cb.QuoteSuffix = "]";
			//--------------------------
			try
			{

				Dbptr.Open();

				da.UpdateCommand = cb.GetUpdateCommand();
				//--------------------------------
				try
				{
					// When there is no row yet, adding an empty row makes Update insert it instead
					// of updating.
					if (da.Fill(dt) == 0)
					{
						//To Create A new row ADD it to the table
						dt.Rows.Add();
					}
					dt.Rows[0]["Setup"] = Setup;
					dt.Rows[0]["Temperature"] = mvarTemperature;
					dt.Rows[0]["SoakTime"] = SoakTime;
					dt.Rows[0]["TimeOut"] = Timeout;
					dt.Rows[0]["HeaterOFF"] = HeaterOffAtTheEnd;

					da.Update(dt);
				}
				catch (Exception excep)
				{
					// The inner handler is labelled "StoreParameters2", which tells fill and
					// update failures apart from failures in opening the connection or building
					// the update command.
					modMain.ExceptionHandler("StoreParameters2", excep, ErrModID);
				}
				return;
			}
			catch (Exception excep2)
			{
				modMain.ExceptionHandler("StoreParameters", excep2, ErrModID);
				return;
			}
			finally
			{
				if (Dbptr.State != System.Data.ConnectionState.Closed)
					Dbptr.Close();
			}
		}
		//--------------------------
		public override string TestID
		{
			get { return SharedTestID; }
		}
	}
}
