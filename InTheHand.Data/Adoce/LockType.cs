namespace InTheHand.Data.Adoce
{
    /// <summary>
    /// How a Recordset locks the records it edits; the engine here has one way.
    /// </summary>
    public enum LockType
    {
        Optimistic = 3
    }
}
