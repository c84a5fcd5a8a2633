namespace InTheHand.Win32
{
    /// <summary>
    /// One registry key, handing on to Microsoft.Win32.RegistryKey.
    /// </summary>
    public sealed class RegistryKey
    {
        private readonly Microsoft.Win32.RegistryKey m_key;
        internal RegistryKey(Microsoft.Win32.RegistryKey key)
        {
            m_key = key;
        }
        /// <summary>
        /// Returns null when the sub key does not exist.
        /// </summary>
        public RegistryKey OpenSubKey(string name)
        {
            Microsoft.Win32.RegistryKey sub = m_key.OpenSubKey(name);
            return sub == null ? null : new RegistryKey(sub);
        }
        public string[] GetValueNames()
        {
            return m_key.GetValueNames();
        }
        public object GetValue(string name)
        {
            return m_key.GetValue(name);
        }
    }
}
