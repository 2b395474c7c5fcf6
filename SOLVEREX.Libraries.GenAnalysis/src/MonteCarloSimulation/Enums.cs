/*
 * Named options shared by the simulation and analysis code; SimulationState gets display text from
 * Description attributes and has explicitly fixed numeric values.
 */
using System.ComponentModel;
namespace SOLVEREX.Libraries.GenAnalysis.MonteCarloSimulation {
    public static class Enums
    {
        public enum SimulationState {
            [Description("Not Run")] NotRun = 0,
            [Description("Running")] Running = 1,
            [Description("Ready")] Ready = 2,
            [Description("Invalid")] Invalid = 3
        }

        /// <summary>
        /// BoxAnalysis acts only on Chavernet, where it enables the Chauvenet outlier test; None
        /// and Cut_5Pct behave the same there.
        /// </summary>
        public enum OutlyerMethod {
            None,
            Chavernet,
            Cut_5Pct
        }

        public enum StartingPointEnum {
            Planning,
            FollowUp,
            Completed
        }

        public enum TotalsMethod {
            Complex,
            Simple
        }

        public enum PValueType
        {
            Cumulative,
            Local,
            Differential
        }

        public enum PValueValue
        {
            Normal,
            Total,
            Trouble
        }

        public enum PValueDomain
        {
            Normal,
            Total
        }
    }
}
