using System.Collections.Generic;
using System.Data.Entity;

namespace MYproject.Models
{
    /// <summary>
    /// Each instance holds its own context; a batch passed in is looked up there by its id, so
    /// one loaded through another context serves.
    /// </summary>
    public class BatchRepository : IBatchRepository
    {
        private CampusDBEntities1 db = new CampusDBEntities1();

        public void AddBatch(Batch batch)
        {
            db.Batches.Add(batch);
            db.SaveChanges();
        }

        public void DelBatch(Batch batch)
        {
            db.Batches.Remove(db.Batches.Find(batch.id));
            db.SaveChanges();
        }

        /// <summary>
        /// Copies batch's values onto original by property name, then saves; original must be
        /// tracked here.
        /// </summary>
        public void EditBatch(Batch original, Batch batch)
        {
            db.Entry(db.Batches.Find(original.id)).CurrentValues.SetValues(batch);
            db.SaveChanges();
        }
    }

    public interface IBatchRepository
    {
        void AddBatch(Batch batch);
        void DelBatch(Batch batch);
        void EditBatch(Batch original, Batch batch);
    }
}
