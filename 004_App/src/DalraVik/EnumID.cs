namespace DalraVik
{
    /// <summary>
    /// 特色IDマスター上位コード
    /// </summary>
    enum EnumID
    {
        /// <summary>
        /// This is the only member, so its value is 0, the same as default(EnumID).
        /// </summary>
        E001_Len,
        None
    }
}
