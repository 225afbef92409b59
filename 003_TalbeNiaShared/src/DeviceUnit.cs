/*
 * Keeps the latest data entities reported by one device address, keyed by entity ID, and raises
 * EntityUpdated when an entity is first seen or its numeric value changes. Entities from any other
 * sender address are ignored. The send and receive counters are plain storage that callers set.
 */
using System;
using System.Collections.Generic;
using TalbeNia.Shared.NASA;

namespace TalbeNia.Shared
{
    public class DeviceUnit
    {
        #region Fields
        /// <summary>
        /// NAddress
        /// </summary>
        private NAddress _address;

        /// <summary>
        /// Gadget list
        /// </summary>
        private List<GadgetEntity> _gadgetEntities = new List<GadgetEntity>();

        /// <summary>
        /// Dataentity list
        /// </summary>
        private Dictionary<string, DataEntity> _dataEntities = new Dictionary<string, DataEntity>();

        /// <summary>
        /// SND counter
        /// </summary>
        private int _commSNDNum;

        /// <summary>
        /// RCV counter
        /// </summary>
        private int _commRCVNum;
        #endregion

        #region Properties
        public NAddress Address
        {
            get { return _address; }
        }

        /// <summary>
        /// Notify updated dataentities
        /// </summary>
        public event EventHandler<DataEntityEventArgs> EntityUpdated;

        /// <summary>
        /// The live dictionary is returned, so changes made through it bypass UpdateDataEntity and
        /// raise no event.
        /// </summary>
        public Dictionary<string, DataEntity> DataEntities
        {
            get { return _dataEntities; }
        }

        public int CommSNDNum
        {
            get { return _commSNDNum; }
            set { _commSNDNum = value; }
        }

        public int CommRCVNum
        {
            get { return _commRCVNum; }
            set { _commRCVNum = value; }
        }

        public List<GadgetEntity> GadgetEntities
        {
            get { return _gadgetEntities; }
            set { _gadgetEntities = value; }
        }
        #endregion

        #region Constructors

        /// <summary>
        /// Counters start at zero, and the entity and gadget collections start empty.
        /// </summary>
        public DeviceUnit(NAddress address)
        {
            _address = address;
            _commSNDNum = 0;
            _commRCVNum = 0;
        }
        #endregion

        /// <summary>
        /// Update dataentities and invoke event
        /// </summary>
        /// <param name="dataEntity"></param>
        public void UpdateDataEntity(DataEntity dataEntity)
        {
            // Only entities whose sender key matches this unit's address are stored; any others
            // cause no change and no event.
            if (_address.Key == dataEntity.NSenderAddress.Key)
            {
                // if new then add (Always invoke event)
                if (!_dataEntities.ContainsKey(dataEntity.ID))
                {
                    _dataEntities.Add(dataEntity.ID, dataEntity);

                    if(EntityUpdated != null)
                        EntityUpdated(this, new DataEntityEventArgs(dataEntity));
                }
                // update else invoke event only when value is changed
                else
                {
                    // A repeat with the same numeric value leaves the stored instance in place and
                    // raises nothing. For example, 21 then 21 gives one event, while 21 then 22
                    // gives two events and stores the second object.
                    if (_dataEntities[dataEntity.ID].NumericValue != dataEntity.NumericValue)
                    {
                        _dataEntities[dataEntity.ID] = dataEntity;

                        if(EntityUpdated != null)
                            EntityUpdated(this, new DataEntityEventArgs(dataEntity));
                    }
                }
            }
        }

        public override string ToString()
        {
            return _address.ToString();
        }
    }
}
