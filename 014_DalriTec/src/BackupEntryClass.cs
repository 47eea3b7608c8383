/*
 * Holds one registry backup record as public fields: key, location and value text, plus integer
 * type, identifier and position fields that the constructor resets to null, zero or -1.
 */
namespace DalriTec {
    public class BackupEntryClass {
        public string m_RegKey;
        public string m_RegLocation;
        public string m_Value;
        public int m_nKeyType;
        public int m_nRegDataType;
        public int m_nVelbetorId;
        public int m_nIndex;
        public int m_nListItemIndex;
    
        public BackupEntryClass() {
            m_RegKey = null;
            m_RegLocation = null;
            m_Value = null;
            m_nKeyType = 0;
            m_nRegDataType = 0;
            m_nVelbetorId = 0;
            m_nIndex = -1;
            m_nListItemIndex = -1;
        }
    }
}
