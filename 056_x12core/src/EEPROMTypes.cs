/*
 * Enums naming the EEPROM table's column indices and a feature value.
 */
namespace x12core
{
  public enum EEFields { boardID, crc, sn, feat, pztA }
  public enum eFeatures { RD3type = 1}
}
