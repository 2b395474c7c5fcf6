/*
 * Holds one measured amount plus an optional divisor, so one object can serve as a plain duration
 * or as a rate. Value, Rate and ToString count the divisor only when it is present and positive;
 * otherwise they fall back to the raw duration. IsRate checks only that a divisor is present. Sums
 * always build a new instance, so adding never changes either operand.
 */
namespace SOLVEREX.Libraries.GenAnalysis.TimeAnalysis
{
    /// <summary>
    /// Time Analysis Metric supports both durations and rates,
    /// with built in methods for returning the rate based on a 
    /// potential divisor and operations on durations and rates
    /// with matching divisors.
    /// </summary>
    public class TAMetric
    {
        private double m_dDuration;
        private double? m_ndDivisor;

        public TAMetric(double dDuration, double? ndDivisor)
        {
            m_dDuration = dDuration;
            m_ndDivisor = ndDivisor;
        }

        /// <summary>
        /// Example: duration 120 with divisor 4 gives 30, while divisor null or 0 gives 120.
        /// </summary>
        public double Value()
        {
            if (m_ndDivisor.HasValue && m_ndDivisor.Value > 0)
                return this.Rate();
            else
                return this.Duration();
        }

        public double Rate()
        {
            double dRate = 0;
            if (m_ndDivisor.HasValue && m_ndDivisor.Value > 0)
                dRate = m_dDuration / m_ndDivisor.Value;
            else
                dRate = m_dDuration; // Divide by zero
            return dRate; 
        }

        public double Duration()
        {
            return m_dDuration;
        }

        public bool IsRate()
        {
            return m_ndDivisor.HasValue;
        }

        /// <summary>
        /// A null side is treated as absent and the other side is copied. Two nulls give a zero
        /// duration with divisor 0, which IsRate reports as a rate.
        /// </summary>
        public static TAMetric operator + (TAMetric o1, TAMetric o2)
        {
            if (o1 == null && o2 == null)
                return new TAMetric(0, 0);
            else if (o1 != null && o2 == null)
                return new TAMetric(o1.m_dDuration, o1.m_ndDivisor);
            else if (o1 == null && o2 != null)
                return new TAMetric(o2.m_dDuration, o2.m_ndDivisor);
            else
            {
                // Durations are added directly, while the divisors are combined through
                // Extensions.Increment into a copy of the left divisor.
                double? ndDivisor = o1.m_ndDivisor;
                Extensions.Increment(ref ndDivisor, o2.m_ndDivisor);
                return new TAMetric(o1.m_dDuration + o2.m_dDuration, ndDivisor);
            }
        }

        public string ToString(string sFormat)
        {
            string sResult;
            if (m_ndDivisor.HasValue && m_ndDivisor.Value > 0)
                sResult = m_dDuration + "/" + m_ndDivisor.Value + "=" + this.Rate();
            else
                sResult = m_dDuration.ToString();
            return sResult;
        }

        public override string ToString()
        {
            return this.ToString("");
        }
    }
}
