/*
 * Holds a serializable reinforcement record with an integer ID, a string number, a grade and a
 * list of bridge components. The parameterless constructor marks the record unset with -1 values,
 * and neither constructor creates ComponentList, so it starts null.
 */
using System;
using System.Collections.Generic;

namespace Geometry.Basic
{
    [Serializable]
    public class Reinforcement   //配筋
    {
        public int ReinforcementID;                        //序列号
        public string ReinforcementNumber;                 //配筋编号
        public int Grade;                                  //强度等级
        public List<BridgeComponent> ComponentList;        //构件{用于表示配筋的长度，直径}
        public Reinforcement(int reinforcementID, string reinforcementNumber, int grade)
        {
            this.ReinforcementNumber = reinforcementNumber;
            this.ReinforcementID = reinforcementID;
            this.Grade = grade;
        }
        public Reinforcement()
        {
            this.ReinforcementNumber = "-1";
            this.ReinforcementID = -1;
        }
    }
}
