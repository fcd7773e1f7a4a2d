namespace Torvovia.CoolstoreMap.Models {
    using System;
    /// <summary>
    /// Enum PalletLocationType
    /// </summary>
    public enum PalletLocationType {
        /// <summary>
        /// The pallet
        /// </summary>
        Pallet,
        /// <summary>
        /// The bin
        /// </summary>
        Bin,
        /// <summary>
        /// The presized bin
        /// </summary>
        PresizedBin,
        /// <summary>
        /// The empty
        /// </summary>
        Empty
    }
}
