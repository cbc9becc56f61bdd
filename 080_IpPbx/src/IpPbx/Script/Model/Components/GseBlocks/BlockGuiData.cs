using System;

namespace IpPbx.Script.Model.Components.GseBlocks
{
    [Serializable]
    public class BlockGuiData
    {
        public BlockGuiData()
        {
            Point = new Point();
        }

        /// <summary>
        /// GUI point of block
        /// </summary>
        public Point Point { get; set; }

        /// <summary>
        ///     Clone this object to new instance
        /// </summary>
        /// <returns>New instance of this object</returns>
        public BlockGuiData Clone()
        {
            return MemberwiseClone() as BlockGuiData;
        }
    }
}
