/*
 * Declares one Insert contract taking a list of EntityPChild objects and an error holder.
 */
using GSTEntity;
using System.Collections.Generic;
using BrasatiaException;
namespace GSTDALC
{
    interface IBaseDALC
    {
        object Insert(List<EntityPChild> objEntity, ref BrasatiaException.BrasatiaException webexception);
    }
}
