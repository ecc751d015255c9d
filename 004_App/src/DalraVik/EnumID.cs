namespace DalraVik
{
    /// <summary>
    /// 特色IDマスター上位コード
    /// </summary>
    enum EnumID
    {
        /// <summary>
        /// The first member, so its value is 0, the same as default(EnumID); None is 1.
        /// </summary>
        E001_Len,
        None
    }
}
