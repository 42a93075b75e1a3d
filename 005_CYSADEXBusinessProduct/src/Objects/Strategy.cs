/*
 * Wraps one strategy definition and decides, on each read of Applicable, whether the strategy
 * applies to the product's current values. When the definition has a non-blank condition
 * expression, the constructor parses it once and resolves each parameter to a technical property
 * and a target field. Evaluation reads those fields' current values through the product's property
 * dictionary and converts the expression result to a boolean. With no condition, the strategy
 * always applies.
 */
using CYSADEX.Business.Product.Calculation;
using CYSADEX.Business.Product.NCalc;
using CYSADEX.Common.Enums;
using CYSADEX.Data.Product.Models;
using JetBrains.Annotations;
using System;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Business.Product.Objects
{
    [PublicAPI]
    internal class Strategy : BusinessObjectBase<StrategyDefinitionData>, IStrategy
    {
        internal Strategy(StrategyDefinitionData definition, IProduct root)
            : base(definition, root)
        {
            if (!string.IsNullOrWhiteSpace(this.Definition.ConditionExpression))
            {
                this._ExpressionHelper = new ExpressionHelper(this.Definition.ConditionExpression, this.Root.TranslationService);
            }

            this._Dependencies = new Dictionary<string, CalculatorItemKey>();

            if (this._ExpressionHelper != null)
            {
                foreach (KeyValuePair<string, string> expressionParameter in this._ExpressionHelper.ExpressionParameters)
                {
                    if (!this._Dependencies.ContainsKey(expressionParameter.Key))
                    {
                        // Each parameter value has the form symbol#target: "P1#ValueMax" splits
                        // into symbol "P1" and target ValueMax. A value without "#" makes
                        // Substring throw, and an unknown target name makes Enum.Parse throw.
                        // Single throws unless exactly one product property has that symbol, so a
                        // bad condition stops construction.
                        int splitIndex = expressionParameter.Value.IndexOf("#");
                        string parameterPropertySymbol = expressionParameter.Value.Substring(0, splitIndex);
                        TechnicalPropertyTarget parameterProperytTarget = (TechnicalPropertyTarget)Enum.Parse(typeof(TechnicalPropertyTarget), expressionParameter.Value.Substring(splitIndex + 1));
                        ITechnicalProperty technicalProperty = this.Root.AllTechnicalProperties.Single(tp => tp.Symbol == parameterPropertySymbol);
                        this._Dependencies.Add(expressionParameter.Key, new CalculatorItemKey(technicalProperty.Id, parameterProperytTarget));
                    }
                }
            }
        }

        public Guid Id => this.Definition.Id;

        public string Name => this.Definition.Name;

        public bool Applicable => this.doit();

        /// <summary>
        /// The result is not cached: each call reads current values, so it follows later property
        /// changes. A resolved id missing from TechnicalPropertiesByIdDict makes the indexer throw.
        /// </summary>
        internal bool doit()
        {
            if (this._ExpressionHelper == null)
            {
                return true;
            }

            var expressionParamsValues = this._Dependencies!.ToDictionary(d => d.Key, d => (object)this.Root.TechnicalPropertiesByIdDict[d.Value.TechnicalPropertyId].GetValue(d.Value.Target));

            return Convert.ToBoolean(this._ExpressionHelper.EvaluateIConvertible(this.Root, expressionParamsValues));
        }

        /// <summary>
        /// _Dependencies is non-null whenever _ExpressionHelper is, because both are set in the
        /// constructor and cleared together in Dispose.
        /// </summary>
        private ExpressionHelper? _ExpressionHelper;
        private Dictionary<string, CalculatorItemKey>? _Dependencies;

        private bool _Disposed;
        protected override void Dispose(bool disposing)
        {
            if (this._Disposed)
            {
                return;
            }

            if (disposing)
            {
                this._ExpressionHelper?.Dispose();
                this._ExpressionHelper = null;

                this._Dependencies?.Clear();
                this._Dependencies = null;
            }

            this._Disposed = true;
            base.Dispose(disposing);
        }
    }
}
