/*
 * Exercises the analysis library: a Monte Carlo run over a graph of step samples, the time
 * analysis that groups events into cases and per-report statistics, and the box analysis that
 * ranks data series. Each Monte Carlo test builds sample sets and links them in a GenericGraph
 * through predecessor nodes. It then assigns the graph and registers the P-value points, and only
 * after that awaits the run. The time and box tests add their input, call Calculate and read the
 * reports and export text.
 */
using System.Linq;
using System.Threading.Tasks;
using SOLVEREX.Libraries.GenAnalysis;
using SOLVEREX.Libraries.GenAnalysis.BoxAnalysis;
using SOLVEREX.Libraries.GenAnalysis.MonteCarloSimulation;
using SOLVEREX.Libraries.GenAnalysis.TimeAnalysis;
using Xunit;
using TA = SOLVEREX.Libraries.GenAnalysis.TimeAnalysis.TimeAnalysis;

namespace GenAnalysis.Tests
{
    public class SimulationTests
    {
        [Fact]
        public async Task MonteCarlo_TwoStepSchedule_ReachesReadyWithPValues()
        {
            // 4000 draws keep the sampled medians within the half-unit tolerances used in the
            // asserts.
            var mc = new MonteCarlo(4000, false, Enums.OutlyerMethod.None, Enums.TotalsMethod.Complex);
            var drill = new SampleSet("A", "Drill", 1);
            drill.CreateNormalSample("A.n", 10, 1, null, null, false, 1);
            var case_ = new SampleSet("B", "Case", 1);
            case_.CreateNormalSample("B.n", 20, 2, null, null, false, 1);
            var graph = new GenericGraph<SampleSet>();
            var nodeA = graph.Add("A", drill);
            // B has A as its only predecessor, so B's cumulative duration is A's sample plus its
            // own.
            graph.Add("B", case_, new[] { nodeA });
            mc.AssignSampleSetMap(graph);
            // Only the points registered here come back as keys, which the key check below relies
            // on.
            mc.AddPValuePoint(10);
            mc.AddPValuePoint(50);
            mc.AddPValuePoint(90);

            await mc.RunSimulationAsync(null);

            Assert.Equal(Enums.SimulationState.Ready, mc.SimulationState);
            var p = mc.GetPValues("B", Enums.PValueType.Cumulative);
            Assert.Equal(new[] { 10, 50, 90 }, p.Keys.OrderBy(k => k).ToArray());
            Assert.InRange(p[50].Normal, 29.5, 30.5);               // the steps add up: 10 + 20
            Assert.True(p[10].Normal < p[50].Normal && p[50].Normal < p[90].Normal);
            // The differential value is B's own share, so its P50 sits near B's mean of 20 rather
            // than the cumulative 30.
            Assert.InRange(mc.GetPValue("B", 50, Enums.PValueType.Differential).Normal, 19.5, 20.5);
            Assert.InRange(mc.NormalStats.Mean.Value, 29.5, 30.5);
        }

        [Fact]
        public async Task MonteCarlo_StepWithTwoPredecessorsAndTwoEndSteps_CountsEachStepOnce()
        {
            var mc = new MonteCarlo(4000, false, Enums.OutlyerMethod.None, Enums.TotalsMethod.Complex);
            var graph = new GenericGraph<SampleSet>();
            SampleSet Step(string key, double mean)
            {
                var set = new SampleSet(key, key, 1);
                // Each spread is a tenth of its mean, which keeps every sampled median well inside
                // the tolerance checked below.
                set.CreateNormalSample(key + ".n", mean, mean / 10, null, null, false, 1);
                return set;
            }
            var nodeA = graph.Add("A", Step("A", 10));
            var nodeB = graph.Add("B", Step("B", 20), new[] { nodeA });
            graph.Add("C", Step("C", 5), new[] { nodeA, nodeB });
            // D follows only A and nothing follows D, so C and D are both end steps of the graph.
            graph.Add("D", Step("D", 1), new[] { nodeA });
            mc.AssignSampleSetMap(graph);
            mc.AddPValuePoint(50);

            await mc.RunSimulationAsync(null);

            Assert.Equal(Enums.SimulationState.Ready, mc.SimulationState);
            Assert.InRange(mc.GetPValue("C", 50, Enums.PValueType.Cumulative).Normal, 14.5, 15.5);   // the first predecessor A, 10, and 5
        }

        [Fact]
        public async Task MonteCarlo_EmptySchedule_IsInvalid()
        {
            // No sample-set map is assigned, so the run has nothing to simulate; it is expected to
            // end in the Invalid state rather than throw.
            var mc = new MonteCarlo(10, false, Enums.OutlyerMethod.None, Enums.TotalsMethod.Complex);

            await mc.RunSimulationAsync(null);

            Assert.Equal(Enums.SimulationState.Invalid, mc.SimulationState);
        }

        [Fact]
        public void TimeAnalysis_EventsBecomeCasesAndAReport()
        {
            // Normal fits are used, and any case whose normal time exceeds 100 is excluded from
            // the statistics.
            var ta = new TA { UseLogNormal = false, ApplyMaxNormalTimeRule = true, MaxNormalTime = 100 };
            ta.AddEvent("Pump", "P", new[] { "well1" }, 10, null, 1);
            // This event shares case well1 with the first one and carries the trouble key Leak. It
            // therefore adds trouble time to that case instead of making a new one, which is why
            // five events give four cases.
            ta.AddEvent("Pump", "P", new[] { "well1" }, 4, null, "Leak", 1);
            ta.AddEvent("Pump", "P", new[] { "well2" }, 20, null, 1);
            ta.AddEvent("Pump", "P", new[] { "well3" }, 30, null, 1);
            ta.AddEvent("Pump", "P", new[] { "well4" }, 500, null, 1);

            ta.Calculate();

            Assert.Equal(4, ta.TACases.Count);
            var report = ta.TAReports["P"];
            Assert.Equal(3, report.IncludedCases);
            Assert.Equal(1, report.ExcludedCases);                  // well4 is above MaxNormalTime
            Assert.Contains("Max Normal Time", report.Cases.Last().ExclusionReasons);
            Assert.Equal(14, report.Cases[0].Total.Value());        // normal 10 + trouble 4
            // The included normal durations are 10, 20 and 30, so the mean is 20; the 500 of well4
            // plays no part.
            Assert.Equal(20, report.NormalStatistics.Duration.Mean.Value, 9);
            // One of the three included cases has a Leak, giving 1 / 3.
            Assert.Equal(1.0 / 3, report.ProbabilityofTroubleOccurance("Leak"), 9);
            Assert.Equal(new[] { "Leak" }, ta.TroubleKeys);
            Assert.Contains("Output Reports", ta.Export(0, true));
        }

        [Fact]
        public void TimeAnalysis_ConsecutiveMerge_SplitsInterruptedCases()
        {
            var ta = new TA { UseLogNormal = false };
            // The events alternate between cases c1, c2 and c1. Under the default strategy only
            // consecutive events of one case merge, so the second c1 opens a third case.
            ta.AddEvent("A", "R", new[] { "c1" }, 1, null, 1);
            ta.AddEvent("A", "R", new[] { "c2" }, 1, null, 1);
            ta.AddEvent("A", "R", new[] { "c1" }, 1, null, 1);

            ta.Calculate();
            Assert.Equal(3, ta.TACases.Count);

            // With Case_Any, both c1 events join one case whatever lies between them, giving two
            // cases.
            var any = new TA { UseLogNormal = false, EventMergeStrategy = TA.eEventMergeStrategy.Case_Any };
            foreach (var e in ta.TAEvents)
                any.AddEvent(e.DisplayName, e.ReportKey, e.CaseKeys, 1, null, 1);
            any.Calculate();
            Assert.Equal(2, any.TACases.Count);
        }

        [Fact]
        public void BoxAnalysis_BoxesFromDataAreRanked()
        {
            var box = new BoxAnalysis(100, false, Enums.OutlyerMethod.None);
            box.AddBoxSeries("low", new double[] { 1, 2, 3, 4, 5, 6, 7, 8, 9 });
            box.AddBoxSeries("high", new double[] { 11, 12, 13, 14, 15, 16, 17, 18, 19 });

            box.Calculate();

            var low = box.Boxes[0];
            Assert.Equal(3, low.LowerBox);                          // positional: ceil(0.25 * 10) = 3rd value
            Assert.Equal(5, low.MidBox);
            Assert.Equal(8, low.UpperBox);
            Assert.Equal(0.45 * 5 + 0.55 * 5, low.Ranking.Value, 9);
            Assert.Equal("high", box.HighestRankedBox.SeriesName);
            Assert.Equal("low", box.LowestRankedBox.SeriesName);
            Assert.Contains("Lowest Ranked Box", box.Export(0, false));

            // Calculating twice with all P-values on checks that a repeat run does not add
            // entries. Exactly 101 are expected, and the "50" entry equals MidBox.
            box.GenerateAllPValues = true;
            box.Calculate();
            box.Calculate();
            Assert.Equal(101, low.PValues.Count);
            Assert.Equal(low.MidBox, low.PValues["50"]);
        }
    }
}
