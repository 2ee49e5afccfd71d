/*
 * Holds one set of shield, ELGD, read-bias, write-current and auxiliary-bias settings as public
 * mutable fields. The parameterless constructor keeps the initializer values: write-mode bias
 * flags of 1, a clamp voltage of 2 and zero for everything else. The other constructor takes every
 * field from another instance.
 */
namespace x12TestsApp
{
	internal class clsSystemGhost
	{
		public int ShieldVoltEnable;

		/// <summary>
		/// Each instance creates its own two-element array, and the copying constructor fills this
		/// array rather than sharing the source's.
		/// </summary>
		public float[] ShieldVolt = new float[2];

		public int ShieldDefault;

		public int ShieldBiasOnInReadMode;

		public short ShieldBiasMode;

		public int ELGpins;

		public double ELGDBias;

		public short ELGDBiasMode;

		public int ELGDRWMode;

		public int ELGDVoltEnable;

		public short ReadBiasMode;

		public float DefaultReadBiasCh1;

		public int BiasOnInWriteMode = 1;

		public float ClampVoltage = 2f;

		public short ReadBiasModeRB;

		public float DefaultReadBiasRB;

		public short ReadBiasModeRC;

		public float DefaultReadBiasRC;

		public float DefaultWriteCurrent;

		public int RDBBiasOnInWriteMode = 1;

		public int RDCBiasOnInWriteMode = 1;

		public int AuxBiasOnInReadMode;

		public int AuxBiasMode;

		public int AuxBiasEnable;

		public float[] AuxBiasCurrent = new float[2];

		public clsSystemGhost()
		{
		}

		/// <summary>
		/// Passing null throws on the first field read. The assignments overwrite the initializer
		/// defaults, so the result matches the source field by field.
		/// </summary>
		public clsSystemGhost(clsSystemGhost otherSysGhost)
		{
			// Сopy constructor
			ShieldVoltEnable = otherSysGhost.ShieldVoltEnable;
			// Copying element by element keeps the two instances independent, so later changes to
			// one ShieldVolt do not reach the other.
			ShieldVolt[0] = otherSysGhost.ShieldVolt[0];
			ShieldVolt[1] = otherSysGhost.ShieldVolt[1];
			ShieldDefault = otherSysGhost.ShieldDefault;
			ShieldBiasOnInReadMode = otherSysGhost.ShieldBiasOnInReadMode;
			ShieldBiasMode = otherSysGhost.ShieldBiasMode;

			ELGpins = otherSysGhost.ELGpins;
			ELGDBias = otherSysGhost.ELGDBias;
			ELGDBiasMode = otherSysGhost.ELGDBiasMode;
			ELGDRWMode = otherSysGhost.ELGDRWMode;
			ELGDVoltEnable = otherSysGhost.ELGDVoltEnable;

			ReadBiasMode = otherSysGhost.ReadBiasMode;
			DefaultReadBiasCh1 = otherSysGhost.DefaultReadBiasCh1;
			BiasOnInWriteMode = otherSysGhost.BiasOnInWriteMode;
			ClampVoltage = otherSysGhost.ClampVoltage;

			ReadBiasModeRB = otherSysGhost.ReadBiasModeRB;
			DefaultReadBiasRB = otherSysGhost.DefaultReadBiasRB;
			ReadBiasModeRC = otherSysGhost.ReadBiasModeRC;
			DefaultReadBiasRC = otherSysGhost.DefaultReadBiasRC;
			DefaultWriteCurrent = otherSysGhost.DefaultWriteCurrent;
			RDBBiasOnInWriteMode = otherSysGhost.RDBBiasOnInWriteMode;
			RDCBiasOnInWriteMode = otherSysGhost.RDCBiasOnInWriteMode;

			AuxBiasOnInReadMode = otherSysGhost.AuxBiasOnInReadMode;
			AuxBiasMode = otherSysGhost.AuxBiasMode;
			AuxBiasEnable = otherSysGhost.AuxBiasEnable;
			// The two aux currents are copied element by element in the same way.
			AuxBiasCurrent[0] = otherSysGhost.AuxBiasCurrent[0];
			AuxBiasCurrent[1] = otherSysGhost.AuxBiasCurrent[1];
		}
	}

}
