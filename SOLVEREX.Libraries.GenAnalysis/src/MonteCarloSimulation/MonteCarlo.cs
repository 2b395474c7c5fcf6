/*
 * Runs a Monte Carlo schedule simulation over a graph of sample sets, where each node is one work
 * step and its predecessors are the steps it depends on. RunSimulationAsync first walks the graph
 * and fills every node with random Normal, Total and Trouble duration samples plus local
 * percentile tables. It then does a second walk on a worker thread that adds each node's samples
 * onto the cumulative arrays of one chosen predecessor and marks that predecessor as critical. The
 * final statistics come from the chosen end node. Progress is reported through one shared
 * SimulationProgress object, and the requested percentages must be set before the run.
 */
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using System;
using System.IO;
using SOLVEREX.Libraries.GenAnalysis.Statistics;
using SOLVEREX.Libraries.GenAnalysis.TimeAnalysis;
using static SOLVEREX.Libraries.GenAnalysis.MonteCarloSimulation.Enums;
using System.Collections;
using System.Diagnostics;

namespace SOLVEREX.Libraries.GenAnalysis.MonteCarloSimulation
{
   
    /// <summary>
    /// Holds the sample-set graph, the run settings, the requested percentages and the results of
    /// the last run; results are only complete when SimulationState is Ready.
    /// </summary>
    public class MonteCarlo : IExportableAnalysis,IDisposable
    {
        #region MC Work
        /// <summary>
        /// A handler may fill the sample set's populations itself and set bHandled to true; the
        /// built-in SampleSet.GeneratePopulations then does not run for that set.
        /// </summary>
        public delegate void PopulationGeneration_Delegate(MonteCarlo sender, SampleSet oSampleSet, ref bool bHandled);
        public PopulationGeneration_Delegate PopulationGenerator { get; set; }
        /// <summary>
        /// One instance is created per simulator and reused for every event, so handlers always
        /// receive the same object with its fields overwritten.
        /// </summary>
        public class SimulationProgress
        {
            public enum ProgressTypeEnum { Started = 0, Running = 1, Completed = 2 }
            public ProgressTypeEnum ProgressType { get; set; }
            public string Message { get; set; }

            /// <summary>
            /// Set to twice the node count at the start of a run, because generation and
            /// finalization each add one unit per node.
            /// </summary>
            public int TotalWork { get; set; }
            public int WorkCompleted { get; set; }
            /// <summary>
            /// Multiplies before dividing, so 3 of 6 units gives 300 / 6 = 50.0; with no work set
            /// it returns 0 rather than dividing by zero.
            /// </summary>
            public double Percentage { get { if (TotalWork > 0) return ((double)(WorkCompleted * 100) / TotalWork); else return 0; } }
        }
        /// <summary>
        /// Events raised during finalization come from the thread-pool thread started by Task.Run,
        /// so handlers may run off the caller's thread.
        /// </summary>
        public event EventHandler<SimulationProgress> ReportProgress;
        #endregion

        #region Properties
        public Enums.OutlyerMethod OutlyerMethod { get; set; } = Enums.OutlyerMethod.None;
        /// <summary>
        /// Moves NotRun → Running → Invalid during finalization → Ready on success; it stays
        /// Invalid on abort, on error or when the graph is empty.
        /// </summary>
        public Enums.SimulationState SimulationState { get; private set; } = Enums.SimulationState.NotRun;
        
        /// <summary>
        /// Reset at the start of each run and read once, after population generation, to decide
        /// whether finalization runs.
        /// </summary>
        private bool m_bAbort = false;
        private TimeSpan m_tsGenerationTime;
        /// <summary>
        /// Percentages (0 to 100) whose values are put into every PValues table; when it is empty,
        /// every table is empty.
        /// </summary>
        private List<int> m_lstRequestedPValues;
        private SimulationProgress _simProgress;

        #endregion

        #region Constructor
        /// <summary>
        /// Starts with an empty graph and no requested percentages, so sample sets must be added
        /// and percentages requested before a run is useful.
        /// </summary>
        public MonteCarlo(int iSampleSize, bool bLogNormal, Enums.OutlyerMethod eOutlyerMethod, Enums.TotalsMethod eTotalsMethod)
        {
            SampleSize = iSampleSize;
            LogNormal = bLogNormal;
            OutlyerMethod = eOutlyerMethod;
            TotalsMethod = eTotalsMethod;
            SimulationState = Enums.SimulationState.NotRun;
           
            //Initialize the Sample Sets object
            m_grSampleSets = new GenericGraph<SampleSet>();
            //Init PValues
            m_lstRequestedPValues = new List<int>();

            _simProgress = new SimulationProgress();
        }
        #endregion

        #region Progress Trigger Methods

        /// <summary>
        /// Each Raise method overwrites the type and message on the shared progress object before
        /// raising the event, so a handler that keeps the object sees later changes.
        /// </summary>
        public void RaiseProgressStart(String sMsg )
        {
            _simProgress.ProgressType = SimulationProgress.ProgressTypeEnum.Started;
            _simProgress.Message = sMsg;
            ReportProgress?.Invoke(this, _simProgress);
        }
        public void RaiseProgressUpdate(String sMsg)
        {
            _simProgress.ProgressType = SimulationProgress.ProgressTypeEnum.Running;
            _simProgress.Message = sMsg;
            ReportProgress?.Invoke(this, _simProgress);
        }
        public void RaiseProgressComplete(String sMsg)
        {
            _simProgress.ProgressType = SimulationProgress.ProgressTypeEnum.Completed;
            _simProgress.Message = sMsg;
            ReportProgress?.Invoke(this, _simProgress);
        }

        #endregion

        #region Export Analysis Methods

        /// <summary>
        /// Writes a header with timing figures followed by the full Export output;
        /// File.WriteAllText replaces any existing file at that path.
        /// </summary>
        public void CreateReport(string sFileName, bool bExportPopulations)
        {
            StringBuilder sbContent = new StringBuilder();
            sbContent.Append(Formatting.ObjectHeader(0, "Monte Carlo Debug Report"));

            sbContent.Append(Formatting.ObjectProperty(0, "Created", DateTime.Now.ToLongDateString() + DateTime.Now.ToLongTimeString() ));
            sbContent.Append(Formatting.ObjectProperty(0, "Author", Environment.UserName  + " on " +  Environment.MachineName ));
            sbContent.Append(Formatting.ObjectProperty(0,"Generation Time", m_tsGenerationTime.TotalSeconds.ToString() + " seconds"));
            sbContent.Append(Formatting.ObjectProperty(0,"Finalization Time", FinalizationTime.TotalSeconds.ToString() + " seconds"));
            sbContent.Append(Formatting.ObjectProperty(0,"Total Time", SimulationTime.TotalSeconds.ToString() + " seconds"));

            sbContent.AppendLine();

            // Indent 1 nests the analysis under the report header written at indent 0.
            sbContent.AppendLine(Export(1, bExportPopulations));
            
            System.IO.File.WriteAllText(sFileName, sbContent.ToString());
            
        }
        /// <summary>
        /// Builds the parameter block, the run-level statistics when a run has finished, and then
        /// every sample set's own export in graph node order.
        /// </summary>
        public string Export(int iIndent,bool bVerbose)
        {
            StringBuilder sbAnalysis = new StringBuilder();
            sbAnalysis.Append(Formatting.ObjectHeader(iIndent, "Monte Carlo Parameters"));
            sbAnalysis.Append(Formatting.ObjectProperty(iIndent,"Sample Size", SampleSize));
            sbAnalysis.Append(Formatting.ObjectProperty(iIndent,"Log Normal", LogNormal));
            sbAnalysis.Append(Formatting.ObjectProperty(iIndent,"Outlyer Method", OutlyerMethod.ToString()));
            sbAnalysis.Append(Formatting.ObjectProperty(iIndent,"Totaling Method", TotalsMethod.ToString()));
            sbAnalysis.Append(Formatting.ObjectProperty(iIndent,"Sample Sets", m_grSampleSets.TotalNodes));
            sbAnalysis.Append(Formatting.ObjectProperty(iIndent,"Simulation State", SimulationState.ToString()));
            // Warns because every p-value table will be empty without requested percentages.
            if (m_lstRequestedPValues.Count == 0 ) sbAnalysis.Append(Formatting.ObjectProperty(iIndent,"WARNING", "No P-Values Requested"));
            sbAnalysis.AppendLine();

            //Export Finalize Stats only if work done previously
            if (SimulationState == Enums.SimulationState.Ready)
            {
                // Only read in the Ready state, because NormalStats, TotalStats and the final
                // populations are only set by a finalization that completed.
                sbAnalysis.Append(Formatting.SectionHeader(iIndent, "Normal Stats"));
                sbAnalysis.Append(NormalStats.Export(iIndent + 1, bVerbose));
                sbAnalysis.AppendLine();
                sbAnalysis.Append(Formatting.SectionHeader(iIndent,"Total Stats"));
                sbAnalysis.Append(TotalStats.Export(iIndent + 1, bVerbose));
                sbAnalysis.AppendLine();
               
                // Verbose output writes every final sample with two decimals, which grows with
                // SampleSize.
                if (bVerbose)
                {
                    string sValues = "";
                    foreach (double d in FinalNormalPopulation)
                    {
                        if (sValues != "") sValues += " , ";
                        sValues += d.ToString("0.00");
                    }
                    sbAnalysis.AppendLine(Formatting.ObjectProperty(iIndent,"Normal Population", sValues));

                    sValues = "";
                    foreach (double d in FinalTotalPopulation)
                    {
                        if (sValues != "") sValues += " , ";
                        sValues += d.ToString("0.00");
                    }
                    sbAnalysis.Append(Formatting.ObjectProperty(iIndent,"Total Population", sValues));
                    sValues = "";
                    foreach (double d in FinalTroublePopulation)
                    {
                        if (sValues != "") sValues += " , ";
                        sValues += d.ToString("0.00");
                    }
                    sbAnalysis.Append(string.Format("{0,-25} : {1}", "Trouble Population", sValues));
                }
            }
            // Sample sets are exported whatever the state, so a report from an unfinished run
            // still lists the graph.
            sbAnalysis.Append(Formatting.CollectionHeader(iIndent, "Sample Sets", m_grSampleSets.TotalNodes));
            foreach (GenericGraph<SampleSet>.Node<SampleSet> oGEnt in m_grSampleSets.Nodes())
            {
                sbAnalysis.AppendLine(oGEnt.Value.Export(iIndent + 1, bVerbose));
            }
            sbAnalysis.AppendLine();
            sbAnalysis.Append(Formatting.ObjectFooter(iIndent));
            return sbAnalysis.ToString();
        }
        #endregion

        #region Initial Generation

        /// <summary>
        /// Fills one sample set's populations, either through the PopulationGenerator hook or the
        /// built-in generator, then stores its local percentiles and local statistics.
        /// </summary>
        private void GeneratePopulations(SampleSet oSampleSet)
        {
            //First Create instance to our stats object
            StatisticalBase oStats = StatisticalBase.StatisticsFactory(LogNormal);

            bool bPopulationHandled = false;

            // The handler receives the flag by reference; it stays false unless the handler sets
            // it.
            if (PopulationGenerator != null)
                PopulationGenerator.Invoke(this,oSampleSet,ref bPopulationHandled);

            // Runs with the simulator's settings so every set has SampleSize entries that line up
            // by trial index.
            if (!bPopulationHandled)
                oSampleSet.GeneratePopulations(SampleSize, LogNormal, OutlyerMethod, TotalsMethod);

            //Single PValues
            oSampleSet.LocalPValues = GeneratePValues(oStats, oSampleSet.NormalPopulation, oSampleSet.TotalPopulation,oSampleSet.TroublePopulation) ;

            //Single statistics
            oSampleSet.NormalStats = new TAStatistics(oSampleSet.NormalPopulation, LogNormal);
            // Local statistics use only this set's own samples; cumulative figures are computed
            // later in FinalizeSimulation.
            oSampleSet.TotalStats = new TAStatistics(oSampleSet.TotalPopulation, LogNormal);
           

        }

        #endregion

        #region Generate P Values

        /// <summary>
        /// Returns one PValue per requested percentage, each holding the Normal, Total and Trouble
        /// value looked up by PositionalPValue in the sorted data.
        /// </summary>
        private PValues GeneratePValues(StatisticalBase oStats, double[] adNormalData, double[] adTotalData, double[] adTroubleData)
        {
            PValues oPValues = new PValues();
            // Sorts copies because the source arrays are index-aligned across sample sets, where
            // entry j is the same trial in every set; sorting them in place would break the
            // per-index sums in FinalizeSimulation.
            double[] adIterNormalData = (double[])adNormalData.Clone();
            double[] adIterTotalData = (double[])adTotalData.Clone();
            double[] adIterTroubleData = (double[])adTroubleData.Clone();

            //First Sort
            Array.Sort(adIterNormalData);
            Array.Sort(adIterTotalData);
            Array.Sort(adIterTroubleData);

            // Keys follow the request list, so asking for 10, 50 and 90 gives a table with exactly
            // those three keys.
            foreach (int i in m_lstRequestedPValues)
            {
                PValue oPValue = new PValue(oStats.PositionalPValue(i, adIterNormalData, true),
                                            oStats.PositionalPValue(i, adIterTotalData, true),
                                            oStats.PositionalPValue(i, adIterTroubleData, true));
                oPValues.Add(i, oPValue);
            }
            adIterNormalData = null;
            adIterTotalData = null;
            adIterTroubleData = null;
            return oPValues;

        }

        #endregion

        #region Run the Simulaton

        /// <summary>
        /// Receives the candidate sample sets and must return an index valid for that same list;
        /// the index picks the critical predecessor or end node.
        /// </summary>
        public delegate int FindCriticalIndex_Delegate(List<SampleSet> SampleSetOptions);
        public delegate SampleSet CriticalSampleSetSelector_Delegate(MonteCarlo sender, List<SampleSet> lstChoices);
        /// <summary>
        /// Generates every node's populations on the calling thread, then runs finalization on a
        /// worker thread and records generation, finalization and total times.
        /// </summary>
        public async Task RunSimulationAsync(FindCriticalIndex_Delegate fFindCriticalIndex)
        {
            Stopwatch oSWGeneration = new Stopwatch();
            Stopwatch oSWFinalization = new Stopwatch();
            Stopwatch oSWTotal = new Stopwatch();
            int iNodesVisited = 0;
            
            try
            {
                m_bAbort = false;
                SimulationState = Enums.SimulationState.Running;
                oSWTotal = Stopwatch.StartNew();

                // Example: 3 nodes give TotalWork 6, so the percentage reaches 50 after generation
                // and 100 after finalization.
                _simProgress.TotalWork = m_grSampleSets.TotalNodes * 2;
                _simProgress.WorkCompleted = 0;
                RaiseProgressStart("Generating Populations");


                // An empty graph skips both phases and leaves the state Invalid.
                if (m_grSampleSets.TotalNodes>0)
                {
                    //Create Population in the sample sets
                    oSWGeneration = Stopwatch.StartNew();
                    // Generation visits each node once and counts one progress unit per node.
                    iNodesVisited = m_grSampleSets.Recurse(
                          x => { GeneratePopulations(x.Value);
                              SampleSetProgress(x.Value);
                          });
                    m_tsGenerationTime = oSWGeneration.Elapsed;

                    //Break long running operations into async operation as needed.
                    SimulationState = Enums.SimulationState.Invalid; //Temp set it to Invalid while finalizing
                    // Abort only takes effect here, after every population has been generated; it
                    // skips finalization, leaves the state Invalid and records a near-zero
                    // FinalizationTime.
                    oSWFinalization = Stopwatch.StartNew();
                    if (!m_bAbort)
                    {
                        // Ready is set only after the awaited finalization returns without
                        // throwing.
                        await Task.Run(() => FinalizeSimulation(fFindCriticalIndex));
                        SimulationState = Enums.SimulationState.Ready;
                    }
                    FinalizationTime = oSWFinalization.Elapsed;
                }
                else SimulationState = Enums.SimulationState.Invalid;
            }
            catch (Exception ex)
            {
                // Marks the results unusable before passing the exception on to the awaiting
                // caller.
                SimulationState = Enums.SimulationState.Invalid;
                throw ex;
            }
            finally
            {
                // Runs on success, abort or error, so a Completed event is always raised and
                // SimulationTime is always recorded.
                SimulationTime = oSWTotal.Elapsed;
                RaiseProgressComplete("Simulation Complete");
            }
        }

        /// <summary>
        /// Adds one unit to the shared counter and raises a Running event for each generated sample
        /// set.
        /// </summary>
        private void SampleSetProgress(SampleSet sampleSet)
        {
            int iValue = _simProgress.WorkCompleted;
            System.Threading.Interlocked.Increment(ref iValue);
            _simProgress.WorkCompleted = iValue;
            RaiseProgressUpdate("Generating Populations");
        }

       

        /// <summary>
        /// Writes one line per visited node naming the set and the predecessor used for its
        /// cumulative sums.
        /// </summary>
        private void AddDebug(StringBuilder sbDebug, SampleSet oSampleSet, SampleSet oPreviousSampleSet)
        {
            sbDebug.Append("Sample Set := " + oSampleSet.Key + "  " + oSampleSet.DisplayName);
            if (oPreviousSampleSet != null)
                sbDebug.AppendLine("    | Prev Sample Set := Sample Set := " + oPreviousSampleSet.Key + "  " + oPreviousSampleSet.DisplayName);
            else
                sbDebug.AppendLine("    | Prev Sample Set := N/A");

        }

        /// <summary>
        /// Builds cumulative populations along the graph, marks critical predecessors and end node,
        /// and computes the final statistics; it expects every node's populations to have been
        /// generated already.
        /// </summary>
        private void FinalizeSimulation(FindCriticalIndex_Delegate fFindCriticalIndex)
        {
            StatisticalBase oStats = StatisticalBase.StatisticsFactory(LogNormal);
            int iNodesVisited = 0;
            StringBuilder sbDebug = new StringBuilder();

            // New arrays start at zero, so each run's final sums start over instead of adding to
            // the previous run.
            FinalNormalPopulation = new double[SampleSize];
            FinalTotalPopulation = new double[SampleSize];
            FinalTroublePopulation = new double[SampleSize];

            //Recursive through sample set map and calculate the cumulative engineering populations
            RaiseProgressUpdate("Computing Simulation");
            // Reads the chosen predecessor's cumulative arrays, so those must already be complete
            // when a node is visited.
            iNodesVisited = m_grSampleSets.Recurse(oNode =>
            {
                SampleSet oSampleSet = oNode.Value;
                SampleSet oPreviousSampleSet;

                // Only one predecessor feeds the cumulative sums: none for a start node, the only
                // one, or one picked by the callback.
                switch (oNode.Previous.Count)
                {
                    case 0:
                        oPreviousSampleSet = null;
                        break;
                    case 1:
                        oPreviousSampleSet = oNode.Previous[0].Value;
                        break;
                    // With several predecessors and no callback, index 0 is used without asking.
                    default:
                        int k = 0; //Default to [0] index
                        if (fFindCriticalIndex != null)
                        {
                            var v = from n in oNode.Previous select n.Value;
                            // The list is built in Previous order, so the returned index maps
                            // straight back to oNode.Previous[k].
                            k = fFindCriticalIndex(v.ToList());
                        }

                        // An index outside the Previous range throws here and ends the run as
                        // Invalid.
                        oPreviousSampleSet = oNode.Previous[k].Value;

                        //Since we have more than one previous, the calling code picks the one that is slowing us down
                        //Mark 'Critical Path' sample set here
                        oNode.Previous[k].Critical = true;
                        break;
                }

                if (Debugger.IsAttached) AddDebug(sbDebug, oSampleSet, oPreviousSampleSet);


                //Sample populations for this sample set were already generated by the recursion earlier.
                for (int j = 0; j <= (SampleSize - 1); j++)
                {
                    // Adds this set's own sample to its cumulative value at the same trial index
                    // j.
                    oSampleSet.CumulativeNormalPopulation[j] = oSampleSet.CumulativeNormalPopulation[j] + oSampleSet.NormalPopulation[j];
                    oSampleSet.CumulativeTotalPopulation[j] = oSampleSet.CumulativeTotalPopulation[j] + oSampleSet.TotalPopulation[j];
                    oSampleSet.CumulativeTroublePopulation[j] = oSampleSet.CumulativeTroublePopulation[j] + oSampleSet.TroublePopulation[j];

                    
                    //Cumulative Populations = current sample date + previous cumulative population            
                    if (oPreviousSampleSet != null)
                    {
                        // Adds the predecessor's cumulative value for the same trial j, so
                        // cumulative figures build up along the chosen chain trial by trial.
                        oSampleSet.CumulativeNormalPopulation[j] = oSampleSet.CumulativeNormalPopulation[j] + oPreviousSampleSet.CumulativeNormalPopulation[j];
                        oSampleSet.CumulativeTotalPopulation[j] = oSampleSet.CumulativeTotalPopulation[j] + oPreviousSampleSet.CumulativeTotalPopulation[j];
                        oSampleSet.CumulativeTroublePopulation[j] = oSampleSet.CumulativeTroublePopulation[j] + oPreviousSampleSet.CumulativeTroublePopulation[j];
                    }
                    //Final engineering populations = current final populations + current sample set data
                    FinalNormalPopulation[j] = FinalNormalPopulation[j] + oSampleSet.NormalPopulation[j];
                    // The final populations add up every visited node, whether it is on the
                    // critical path or not.
                    FinalTotalPopulation[j] = FinalTotalPopulation[j] + oSampleSet.TotalPopulation[j];
                    FinalTroublePopulation[j] = FinalTroublePopulation[j] + oSampleSet.TroublePopulation[j];
                }
                // Cumulative percentiles are taken over the summed trials, so they are not the sum
                // of each step's percentiles.
                oSampleSet.CumulativePValues = GeneratePValues(oStats, oSampleSet.CumulativeNormalPopulation, oSampleSet.CumulativeTotalPopulation, oSampleSet.CumulativeTroublePopulation);
                //Cumulative Means
                oSampleSet.CumulativeNormalMean = oStats.Mean(oSampleSet.CumulativeNormalPopulation);
                oSampleSet.CumulativeTotalMean = oStats.Mean(oSampleSet.CumulativeTotalPopulation);

                //Find the Cumulative differential to insert into source sample set
                if (oPreviousSampleSet != null)
                {
                    // Differential values are this node's cumulative percentiles and means minus
                    // those of its predecessor, showing what the step adds at each percentage; a
                    // key the predecessor lacks keeps the full cumulative value.
                    oSampleSet.DifferentialPValues = oSampleSet.CumulativePValues - oPreviousSampleSet.CumulativePValues;
                    oSampleSet.NormalDifferentialMean = oSampleSet.CumulativeNormalMean - oPreviousSampleSet.CumulativeNormalMean;
                    oSampleSet.TotalDifferentialMean = oSampleSet.CumulativeTotalMean - oPreviousSampleSet.CumulativeTotalMean;
                }
                else
                {
                    //Initial set, no previous, differential would be same as cumulative
                    oSampleSet.DifferentialPValues = oSampleSet.CumulativePValues.DeepClone();
                    oSampleSet.NormalDifferentialMean = oSampleSet.CumulativeNormalMean;
                    oSampleSet.TotalDifferentialMean = oSampleSet.CumulativeTotalMean;
                }
                // Adds this node's finalization unit to the shared counter.
                int iValue = _simProgress.WorkCompleted;
                System.Threading.Interlocked.Increment(ref iValue);
                _simProgress.WorkCompleted = iValue;
                RaiseProgressUpdate("Computing Simulation");          
                return;
            });

            //Now Statistics for the final populations that we just crunched.
            //This is the last step of the whole simulation
            SampleSet oFinalSampleSet = null;
            // End nodes are the points where the run's final durations are read.
            var lstEndNodes = m_grSampleSets.EndNodes().ToList();
            // With several end nodes, the callback chooses which one's cumulative arrays give the
            // final statistics, and that node is marked critical.
            if (lstEndNodes.Count() > 1)
            {
                //NOTE: 'final' algorythm will not prompt the user to select end node
                // so we depend on whether or not the calling code wants to pick a sample set index
                if (fFindCriticalIndex != null)
                {
                    //More than one sample set, we need to do some extra steps for critical path
                    //Off load this operation back to calling code.
                    List<SampleSet> lstEndSS = lstEndNodes.Select(x => x.Value).ToList();
                    // The returned index must be valid for lstEndSS; it selects both the sample
                    // set and the node to mark.
                    var ind = fFindCriticalIndex(lstEndSS);

                    oFinalSampleSet = lstEndSS[ind];
                    //Mark 'Critical Path' sample set here
                    lstEndNodes[ind].Critical = true;
                }
                else oFinalSampleSet = lstEndNodes[0].Value;
            }
            else
            {
                //There should be only one, so use it!
                oFinalSampleSet = lstEndNodes.First().Value;
            }

            // Do Analysis on only the final sample sets
            NormalStats = new TAStatistics(oFinalSampleSet.CumulativeNormalPopulation, LogNormal);
            // All three final statistics come from the chosen end node's cumulative arrays, not
            // from the Final population sums.
            TotalStats = new TAStatistics(oFinalSampleSet.CumulativeTotalPopulation, LogNormal);
            TroubleStats = new TAStatistics(oFinalSampleSet.CumulativeTroublePopulation, LogNormal);
        }
        #endregion

        #region Getters

        /// <summary>
        /// Finds the set by key; returns null when no set has that key or the type is not one of
        /// the three handled.
        /// </summary>
        public PValues GetPValues(string sSampleSetKey, Enums.PValueType eType)
        {
            SampleSet oSampleSet = null;
            PValues oPValues = null;

            //Find the sample set, starting with the head node.
            oSampleSet = GetSampleSet(sSampleSetKey);
            if (oSampleSet != null)
            {
                switch (eType)
                {
                    case Enums.PValueType.Cumulative:
                        oPValues = oSampleSet.CumulativePValues;
                        break;
                    case Enums.PValueType.Differential:
                        oPValues = oSampleSet.DifferentialPValues;
                        break;
                    case Enums.PValueType.Local:
                        oPValues = oSampleSet.LocalPValues;
                        break;
                }
            }
            return oPValues;
        }
        /// <summary>
        /// Same selection as the key overload, but without the search; a null sample set gives
        /// null.
        /// </summary>
        public PValues GetPValues(SampleSet oSampleSet, Enums.PValueType eType)
        {
            PValues oPValues = null;
            if (oSampleSet != null)
            {
                switch (eType)
                {
                    case Enums.PValueType.Cumulative:
                        oPValues = oSampleSet.CumulativePValues;
                        break;
                    case Enums.PValueType.Differential:
                        oPValues = oSampleSet.DifferentialPValues;
                        break;
                    case Enums.PValueType.Local:
                        oPValues = oSampleSet.LocalPValues;
                        break;
                }
            }
            return oPValues;
        }

        /// <summary>
        /// Returns null when the percentage was not requested, since TryGetValue leaves the out
        /// value at its default.
        /// </summary>
        public PValue GetPValue(string sSampleSetKey, int iPercentage, Enums.PValueType eType)
        {
            PValues oPValues = GetPValues(sSampleSetKey, eType);
            PValue oPValue = null;
            if (oPValues != null) oPValues.TryGetValue(iPercentage, out oPValue);
            return oPValue;
        }

        
        #endregion

        #region Abort
        /// <summary>
        /// Only sets the flag; generation already under way goes on, and the check in
        /// RunSimulationAsync then skips finalization.
        /// </summary>
        public void Abort()
        {
            m_bAbort = true;
        }
        #endregion

        #region Sample Set Management
        /// <summary>
        /// Always throws; sample sets must be added in an order the graph can walk.
        /// </summary>
        public void SortSampleSets()
        {
            throw new NotImplementedException("Sorting is no longer supported in the Simulator. Please build the model in the correct order.");
        }
        /// <summary>
        /// A scaling factor of zero or less becomes 1 and the adjustment is rounded, both in the
        /// SampleSet constructor.
        /// </summary>
        public SampleSet AddSampleSet(string sKey, string sDisplayName, double dScalingFactor, double dPopulationAdjustment = 0)
        {
            SampleSet oSampleSet = new SampleSet(sKey, sDisplayName, dScalingFactor, dPopulationAdjustment);
            return AddSampleSet(oSampleSet);
        }
        public SampleSet AddSampleSet(SampleSet oSampleSet)
        {
            //Add with no deps, but it may have deps in the future.
            //NOTE:  This may result in proper dependencies that need to be manually wired later
            //       until we run into the issue of node order.  (A -> B -> A)
            m_grSampleSets.Add(oSampleSet.Key, oSampleSet);
            return oSampleSet;
        }
        /// <summary>
        /// Adds the set with the given graph nodes as its dependencies, so predecessors must
        /// already be in the graph to be passed here.
        /// </summary>
        public SampleSet AddSampleSet(SampleSet oSampleSet,IEnumerable<GenericGraph<SampleSet>.Node<SampleSet>> lstDeps)
        {
            m_grSampleSets.Add(oSampleSet.Key, oSampleSet, lstDeps);
            return oSampleSet;
        }
        /// <summary>
        /// Removes every node; requested percentages and results from an earlier run are kept.
        /// </summary>
        public void ClearSampleSets()
        {
            m_grSampleSets.Clear(); //this clears nodes as well
        }
        /// <summary>
        /// Linear search that returns the first set whose key matches exactly, or null.
        /// </summary>
        public SampleSet GetSampleSet(string sSampleSetKey)
        {
            SampleSet oSampleSet = null;
            oSampleSet = m_grSampleSets.Values().FirstOrDefault(oSearchSampleSet => oSearchSampleSet.Key == sSampleSetKey);
            return oSampleSet;
        }
        /// <summary>
        /// Returns a new list, so changing it does not change the graph.
        /// </summary>
        public List<SampleSet> SampleSets(){return m_grSampleSets.Values().ToList(); }
        public List<SampleSet> CriticalSampleSets()
        { 
            var lstUnique = m_grSampleSets.CriticalPathValues().Select(ss => ss);
            return lstUnique.ToList();
        }

        /// <summary>
        /// Replaces the whole graph; the previous graph is dropped without disposing its sample
        /// sets.
        /// </summary>
        public void AssignSampleSetMap(GenericGraph<SampleSet> oMap) { m_grSampleSets = oMap; }

        #endregion

        #region PValue Management

        /// <summary>
        /// Requests every whole percentage from 0 to 100, 101 entries in all, replacing any earlier
        /// requests.
        /// </summary>
        public void RequestAllPValues()
        {
            m_lstRequestedPValues.Clear();
            for (int i = 0; i <= 100; i++) m_lstRequestedPValues.Add(i);
        }


        /// <summary>
        /// Skips duplicates and re-sorts, so tables are built in ascending percentage order.
        /// </summary>
        public void AddPValuePoint(int iPValuePoint)
        {
            if (!m_lstRequestedPValues.Contains(iPValuePoint))
            {
                m_lstRequestedPValues.Add(iPValuePoint);
                m_lstRequestedPValues.Sort();
            }
        }
        /// <summary>
        /// Does nothing when the percentage was not requested.
        /// </summary>
        public void RemovePValuePoint(int iPValuePoint)
        {
            if (m_lstRequestedPValues.Contains(iPValuePoint)) m_lstRequestedPValues.Remove(iPValuePoint);
        }
        public void ClearPValuePoints()
        {
            m_lstRequestedPValues.Clear();
        }

        /// <summary>
        /// Returns the live list, so changes made by the caller affect the next run.
        /// </summary>
        public List<int> PValuePoints() { return m_lstRequestedPValues; }
        #endregion

        #region Public Properties

        public object Tag { get; set; }

        public TimeSpan SimulationTime { get; private set; }
        public TimeSpan GenerationTime { get { return m_tsGenerationTime; } }
        public TimeSpan FinalizationTime { get; private set; }

        /// <summary>
        /// Each holds SampleSize trials, summed over every sample set during finalization.
        /// </summary>
        public double[] FinalNormalPopulation { get; private set; }
        public double[] FinalTotalPopulation { get; private set; }
        public double[] FinalTroublePopulation { get; private set; }


        private GenericGraph<SampleSet> m_grSampleSets = null;


        /// <summary>
        /// Every sample set's population arrays must have at least this many entries, because
        /// finalization indexes them from 0 to SampleSize - 1.
        /// </summary>
        public int SampleSize { get; set; }
        public bool LogNormal { get; set; }
        public Enums.TotalsMethod TotalsMethod { get; set; }
        /// <summary>
        /// Set only by a finalization that completed.
        /// </summary>
        public TAStatistics NormalStats { get; private set; }
        public TAStatistics TotalStats { get; private set; }
        public TAStatistics TroubleStats { get; private set; }
        #endregion

        #region IDisposable Support
        private bool m_bDisposed = false; // To detect redundant calls

        /// <summary>
        /// Releases the final arrays and each sample set's data; the flag makes repeat calls do
        /// nothing.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!m_bDisposed)
            {
                if (disposing)
                {
                    FinalNormalPopulation = null;
                    FinalTotalPopulation = null;
                    FinalTroublePopulation = null;

                    foreach (var oSS in m_grSampleSets.Values()) oSS.Dispose();
                }
                GC.Collect();
            }
            m_bDisposed = true;
        }
        public void Dispose()
        {
            Dispose(true);
        }
        #endregion

    }
}
