using System;
using System.Collections.Generic;

namespace InvPlusDBProvider
{
    /// <summary>
    /// Key that groups stock rows by unit of measure and batch: two rows with the same unit but
    /// another batch land in separate groups.
    /// </summary>
    internal struct StockKey<TUom, TBatch> : IEquatable<StockKey<TUom, TBatch>>
    {
        public readonly TUom uom;
        public readonly TBatch batch;

        public StockKey(TUom uom, TBatch batch)
        {
            this.uom = uom;
            this.batch = batch;
        }

        public bool Equals(StockKey<TUom, TBatch> other)
        {
            return EqualityComparer<TUom>.Default.Equals(uom, other.uom) && EqualityComparer<TBatch>.Default.Equals(batch, other.batch);
        }

        public override bool Equals(object obj) => obj is StockKey<TUom, TBatch> other && Equals(other);

        public override int GetHashCode() => EqualityComparer<TUom>.Default.GetHashCode(uom) * 397 ^ EqualityComparer<TBatch>.Default.GetHashCode(batch);
    }
}
