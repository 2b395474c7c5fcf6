/*
 * Wraps a double as a percentage. ToString(format) formats the raw value without scaling and
 * appends a percent sign, so 12.5 with "0.00" gives "12.50%".
 */
using SOLVEREX.Libraries.GenAnalysis;


namespace SOLVEREX.Libraries.GenAnalysis {
    [System.Reflection.DefaultMember("Value")]
    class Percentage {
        public double Value {get;set;}
        public Percentage(double dfVal) {Value = dfVal;}

        public string ToString(string format) {
            return (Value.ToString(format) + "%");
        }

        static public Percentage Create(double dfVal){ return (new Percentage(dfVal));}        
    }
    
}
