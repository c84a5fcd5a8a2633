namespace InTheHand.Win32
{
    /// <summary>
    /// The registry's root keys. Hands on to Microsoft.Win32.Registry (Mono keeps it in files).
    /// </summary>
    public static class Registry
    {
        public static readonly RegistryKey LocalMachine = new RegistryKey(Microsoft.Win32.Registry.LocalMachine);
    }
}
