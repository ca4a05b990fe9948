namespace DataLibrary.CodeGeneration
{
    using System;
    using System.CodeDom;
    using System.Collections.Generic;

    /// <summary>
    /// Access to generate Loop syntax.
    /// </summary>
    public class LoopGenerator
    {
        /// <summary>
        /// Generates a C# Language Do-While Statement.
        /// </summary>
        ///<param name="method">
        /// The <see cref="CodeMemberMethod"/> instance to have the generated statement added to. 
        /// <c>null</c>, will return the generated statement without adding it to a method.
        /// </param>
        /// <param name="testCondition">
        /// The <see cref="CodeExpression"/> instance containing the code with
        /// which to test whether the Loop statement will loop. Set to <c>true</c> to
        /// loop continuously.
        /// </param>
        /// <param name="statements">
        /// The <see cref="CodeStatement"/>s instance collection containing 
        /// statements to execute during execution of the iteration statement.
        /// </param>
        ///<returns>The generated Do-While statement instance</returns>
        public static CodeStatement Do(CodeMemberMethod method, CodeExpression testCondition, params CodeStatement[] statements)
        {
            // CodeDom has no separate do-while node, so this builds a CodeIterationStatement whose
            // init declares a first-pass flag, whose test ORs that flag with the condition and
            // whose increment clears the flag, so the body runs at least once before the
            // condition decides whether to loop again.
            var firstPass = new CodeVariableReferenceExpression("doFirstPass" + Guid.NewGuid().ToString("N"));
            var loop = new CodeIterationStatement(new CodeVariableDeclarationStatement(typeof(bool), firstPass.VariableName, new CodePrimitiveExpression(true)),
                                                                           testCondition == null ? null : new CodeBinaryOperatorExpression(firstPass, CodeBinaryOperatorType.BooleanOr, testCondition),
                                                                           new CodeAssignStatement(firstPass, new CodePrimitiveExpression(false)),
                                                                           new CodeStatement[] { });
            // The body starts empty and the passed statements are appended in order; a params call
            // with no statements yields a loop with an empty body.
            loop.Statements.AddRange(statements);
            // With no target method the loop is only returned, so the caller decides where it
            // goes; calling again with the same method adds a second, separate loop.
            if (method != null)
            {
                method.Statements.Add(loop);
            }
            return loop;
        }

        /// <summary>
        /// Generates a C# Language Do-While Statement.
        /// </summary>
        ///<param name="method">
        /// The <see cref="CodeMemberMethod"/> instance to have the generated statement added to. 
        /// <c>null</c>, will return the generated statement without adding it to a method.
        /// </param>
        /// <param name="testCondition">
        /// The <see cref="CodeExpression"/> instance containing the code with
        /// which to test whether the Loop statement will loop. Set to <c>true</c> to
        /// loop continuously.
        /// </param>
        /// <param name="statements">
        /// The <see cref="CodeStatement"/>s instance collection containing 
        /// statements to execute during execution of the iteration statement.
        /// </param>
        ///<returns>The generated Do-While statement instance</returns>
        public static CodeStatement Do(CodeMemberMethod method, CodeExpression testCondition, CodeStatementCollection statements)
        {
            // Same shape as the array overload: the first-pass flag lets the body run once before
            // the test decides.
            var loop = (CodeIterationStatement)Do(null, testCondition);
            // AddRange copies the references out of the passed collection, so later changes to
            // that collection do not alter this loop's body, though the statement objects
            // themselves are shared.
            loop.Statements.AddRange(statements);
            if (method != null)
            {
                method.Statements.Add(loop);
            }
            return loop;
        }

        /// <summary>
        /// Generates a C# Language For Loop Statement.
        /// </summary>
        /// <param name="method">
        /// The <see cref="CodeMemberMethod"/> instance to have the generated statement added to. 
        /// <c>null</c>, will return the generated statement without adding it to a method.
        /// </param>
        /// <param name="startCondition">
        /// The <see cref="CodeStatement"/> containing the initialization statement
        /// to execute before the first execution of the test expression and of
        /// the iteration statement. Typically this is used to declare and initialize
        /// any needed index variables. If no initialization statement is needed,
        /// set this to <c>null</c>.
        /// </param>
        /// <param name="testCondition">
        /// The <see cref="CodeExpression"/>  instance containing the expression to
        /// test before each iteration of the for loop. If no test expression
        /// is required, set this to <c>null</c>. This has no effect if the test
        /// expression evaluates to <c>null</c>.
        /// </param>
        /// <param name="incrementStatement">
        /// The <see cref="CodeStatement"/> instance containing the statement to execute
        /// after each iteration of the statements contained in the <see cref="CodeStatement"/>
        /// collection. This can be <c>null</c> to indicate that there is no need to increment
        /// a counter after each iteration. 
        /// </param>
        /// <param name="statements">
        ///  The <see cref="CodeStatement"/> collection containing statements
        /// to execute during execution of the iteration statement.
        /// </param>
        /// <returns>The generated For statement instance</returns>
        public static CodeStatement For(CodeMemberMethod method, CodeStatement startCondition, CodeExpression testCondition, CodeStatement incrementStatement, params CodeStatement[] statements)
        {
            // Any of the three header parts may be null; with all three null only the body
            // remains, and providers then emit a header with empty slots.
            var loop = new CodeIterationStatement(startCondition,
                                                                           testCondition,
                                                                           incrementStatement,
                                                                           new CodeStatement[] { });
            // The body is filled after construction so that the params array and an empty call
            // both work the same way.
            loop.Statements.AddRange(statements);
            // The loop is added at the end of the method's statements, so the order of calls to
            // these helpers is the order of the generated code.
            if (method != null)
            {
                method.Statements.Add(loop);
            }
            return loop;
        }

        /// <summary>
        /// Generates a C# Language For Loop Statement.
        /// </summary>
        /// <param name="method">
        /// The <see cref="CodeMemberMethod"/> instance to have the generated statement added to. 
        /// <c>null</c>, will return the generated statement without adding it to a method.
        /// </param>
        /// <param name="startCondition">
        /// The <see cref="CodeStatement"/> containing the initialization statement
        /// to execute before the first execution of the test expression and of
        /// the iteration statement. Typically this is used to declare and initialize
        /// any needed index variables. If no initialization statement is needed,
        /// set this to <c>null</c>.
        /// </param>
        /// <param name="testCondition">
        /// The <see cref="CodeExpression"/>  instance containing the expression to
        /// test before each iteration of the for loop. If no test expression
        /// is required, set this to <c>null</c>. This has no effect if the test
        /// expression evaluates to <c>null</c>.
        /// </param>
        /// <param name="incrementStatement">
        /// The <see cref="CodeStatement"/> instance containing the statement to execute
        /// after each iteration of the statements contained in the <see cref="CodeStatement"/>
        /// collection. This can be <c>null</c> to indicate that there is no need to increment
        /// a counter after each iteration. 
        /// </param>
        /// <param name="statements">
        ///  The <see cref="CodeStatement"/> collection containing statements
        /// to execute during execution of the iteration statement.
        /// </param>
        /// <returns>The generated For statement instance</returns>
        public static CodeStatement For(CodeMemberMethod method, CodeStatement startCondition, CodeExpression testCondition, CodeStatement incrementStatement, CodeStatementCollection statements)
        {
            // Same construction as the array overload; only the source of the body statements
            // differs.
            var loop = new CodeIterationStatement(startCondition,
                                                                           testCondition,
                                                                           incrementStatement,
                                                                           new CodeStatement[] { });
            loop.Statements.AddRange(statements);
            if (method != null)
            {
                method.Statements.Add(loop);
            }
            return loop;
        }

        /// <summary>
        /// Generates a C# Language If-Then Statement.
        /// </summary>
        /// <param name="method">
        /// The <see cref="CodeMemberMethod"/> instance to have the generated statement added to. 
        /// <c>null</c>, will return the generated statement without adding it to a method.
        /// </param>
        /// <param name="condition">
        /// The <see cref="CodeExpression"/> instance containing the code with
        /// which to test whether <c>trueStatements</c> or <c>falseStatements</c> will 
        /// execute.
        ///  </param>
        /// <param name="ifTrueStatements">
        ///  The <see cref="CodeStatement"/> collection containing statements to execute if
        /// <c>testExpression</c> evalutes to <b>true</b>.
        /// </param>
        /// <returns>The generated if-then statement instance</returns>
        public static CodeConditionStatement IfThen(CodeMemberMethod method, CodeExpression condition, params CodeStatement[] ifTrueStatements)
        {
            // The params array is passed straight in as the true branch; the condition node has no
            // false statements, so no else part is emitted.
            var codeStatement = new CodeConditionStatement(condition, ifTrueStatements);
            // Adding to the method is left to UtilityGenerator.AddStatement, unlike the loop
            // helpers that test for null themselves.
            UtilityGenerator.AddStatement(method, codeStatement);
            return codeStatement;
        }

        /// <summary>
        /// Generates a C# Language If-Then Statement.
        /// </summary>
        /// <param name="method">
        /// The <see cref="CodeMemberMethod"/> instance to have the generated statement added to. 
        /// <c>null</c>, will return the generated statement without adding it to a method.
        /// </param>
        /// <param name="condition">
        /// The <see cref="CodeExpression"/> instance containing the code with
        /// which to test whether <c>trueStatements</c> or <c>falseStatements</c> will 
        /// execute.
        ///  </param>
        /// <param name="ifTrueStatements">
        ///  The <see cref="CodeStatement"/> collection containing statements to execute if
        /// <c>testExpression</c> evalutes to <b>true</b>.
        /// </param>
        /// <returns>The generated if-then statement instance</returns>
        public static CodeConditionStatement IfThen(CodeMemberMethod method, CodeExpression condition, CodeStatementCollection ifTrueStatements)
        {
            // The collection is copied into an array because CodeConditionStatement takes its
            // branch statements as an array; an empty collection gives an if with an empty body.
            var trues = new CodeStatement[ifTrueStatements.Count];

            for (var i = 0; i < ifTrueStatements.Count; i++)
            {
                trues[i] = ifTrueStatements[i];
            }
            var codeStatement = new CodeConditionStatement(condition, trues);
            UtilityGenerator.AddStatement(method, codeStatement);
            return codeStatement;
        }

        /// <summary>
        /// Generates a C# Language If-Then-Else Statement.
        /// </summary>
        /// <param name="method">
        /// The <see cref="CodeMemberMethod"/> instance to have the generated statement added to. 
        /// <c>null</c>, will return the generated statement without adding it to a method.
        /// </param>
        /// <param name="condition">
        /// The <see cref="CodeExpression"/> instance containing the code with
        /// which to test whether <c>trueStatements</c> or <c>falseStatements</c> will 
        /// execute.
        /// </param>
        /// <param name="ifTrueStatements">
        ///  The <see cref="CodeStatement"/> containing statements to execute if
        /// <c>testExpression</c> evalutes to <b>true</b>.
        /// </param>
        /// <param name="ifFalseStatements">
        /// The <see cref="CodeStatement"/> containing statements to execute if
        /// <c>testExpression</c> evalutes to <b>false</b>.
        /// </param>
        /// <returns>The generated if-then-else statement instance</returns>
        public static CodeConditionStatement IfThenElse(CodeMemberMethod method, CodeExpression condition, CodeStatement[] ifTrueStatements, CodeStatement[] ifFalseStatements)
        {
            // change the arrays if they are null
            if (ifTrueStatements == null)
            {
                // Null branches become empty arrays so the CodeConditionStatement constructor
                // always gets an array; an empty false branch means no else part is written.
                ifTrueStatements = new CodeStatement[] { };
            }
            if (ifFalseStatements == null)
            {
                ifFalseStatements = new CodeStatement[] { };
            }

            // The same statement objects are placed in both the node and any caller-held array, so
            // editing one of them later changes the generated code.
            var codeStatement = new CodeConditionStatement(condition, ifTrueStatements, ifFalseStatements);
            UtilityGenerator.AddStatement(method, codeStatement);
            return codeStatement;
        }

        /// <summary>
        /// Generates a C# Language If-Then-Else Statement.
        /// </summary>
        /// <param name="method">
        /// The <see cref="CodeMemberMethod"/> instance to have the generated statement added to. 
        /// <c>null</c>, will return the generated statement without adding it to a method.
        /// </param>
        /// <param name="condition">
        /// The <see cref="CodeExpression"/> instance containing the code with
        /// which to test whether <c>trueStatements</c> or <c>falseStatements</c> will 
        /// execute.
        /// </param>
        /// <param name="ifTrueStatement">
        ///  The <see cref="CodeStatement"/> containing statements to execute if
        /// <c>testExpression</c> evalutes to <b>true</b>.
        /// </param>
        /// <param name="ifFalseStatement">
        /// The <see cref="CodeStatement"/> containing statements to execute if
        /// <c>testExpression</c> evalutes to <b>false</b>.
        /// </param>
        /// <returns>The generated if-then-else statement instance</returns>
        public static CodeConditionStatement IfThenElse(CodeMemberMethod method, CodeExpression condition, CodeStatement ifTrueStatement, CodeStatement ifFalseStatement)
        {
            // Each single statement is wrapped in a one-element array; a null statement is wrapped
            // as-is and is not replaced by an empty branch as in the array overload.
            var ifTrue = new[] { ifTrueStatement };
            var ifFalse = new[] { ifFalseStatement };
            var codeStatement = new CodeConditionStatement(condition, ifTrue, ifFalse);
            UtilityGenerator.AddStatement(method, codeStatement);
            return codeStatement;
        }

        /// <summary>
        /// Generates a C# Language If-Then-Else Statement.
        /// </summary>
        /// <param name="method">
        /// The <see cref="CodeMemberMethod"/> instance to have the generated statement added to. 
        /// <c>null</c>, will return the generated statement without adding it to a method.
        /// </param>
        /// <param name="condition">
        /// The <see cref="CodeExpression"/> instance containing the code with
        /// which to test whether <c>trueStatements</c> or <c>falseStatements</c> will 
        /// execute.
        /// </param>
        /// <param name="ifTrueStatements">
        ///  The <see cref="CodeStatement"/> containing statements to execute if
        /// <c>testExpression</c> evalutes to <b>true</b>.
        /// </param>
        /// <param name="ifFalseStatements">
        /// The <see cref="CodeStatement"/> containing statements to execute if
        /// <c>testExpression</c> evalutes to <b>false</b>.
        /// </param>
        /// <returns>The generated if-then-else statement instance</returns>
        /// <remarks>Returns an IfThen statement if <c>ifFalseStatements</c> are null.</remarks>
        public static CodeConditionStatement IfThenElse(CodeMemberMethod method, CodeExpression condition, CodeStatementCollection ifTrueStatements, CodeStatementCollection ifFalseStatements)
        {
            // A null collection gives a zero-length array, which the array overload then treats as
            // an empty branch, so a null false collection produces a plain if-then.
            var ifTrues = new CodeStatement[ifTrueStatements == null ? 0 : ifTrueStatements.Count];
            var ifFalse = new CodeStatement[ifFalseStatements == null ? 0 : ifFalseStatements.Count];

            // The loop bound is zero when the true collection is null, so the null check inside
            // the loop body never decides anything by itself.
            for (var i = 0; i < (ifTrueStatements == null ? 0 : ifTrueStatements.Count); i++)
            {
                if (ifTrueStatements != null)
                    ifTrues[i] = ifTrueStatements[i];
            }

            // The null test sits in the loop condition so a null collection ends the loop before
            // Count is read.
            for (var i = 0; ifFalseStatements != null && i < ifFalseStatements.Count; i++)
            {
                ifFalse[i] = ifFalseStatements[i];
            }

            // Hands the copied arrays to the array overload, which does the adding to the method;
            // this overload must not add the statement itself or it would appear twice.
            return IfThenElse(method, condition, ifTrues, ifFalse);
        }

        /// <summary>
        /// Generates a C# Language While Statement.
        /// </summary>
        /// <param name="method">
        /// The <see cref="CodeMemberMethod"/> instance to have the generated statement added to. 
        /// <c>null</c>, will return the generated statement without adding it to a method.
        /// </param>
        /// <param name="testCondition">
        /// The <see cref="CodeExpression"/> instance containing the code with
        /// which to test whether the Loop statement will loop. Set to <c>true</c> to
        /// loop continuously. 
        /// </param>
        /// <param name="statements">
        /// The <see cref="CodeStatement"/> collection containing statements
        /// to execute during execution of the iteration statement.
        /// </param>
        /// <returns>The generated While statement instance</returns>
        public static CodeStatement While(CodeMemberMethod method, CodeExpression testCondition, params CodeStatement[] statements)
        {
            // The while loop is built as an iteration statement with only a test, the same shape
            // as Do.
            var loop = new CodeIterationStatement(null,
                                                                           testCondition,
                                                                           null,
                                                                           new CodeStatement[] { });
            // The body is filled before the loop is wrapped, so the wrapping if already holds the
            // complete loop.
            loop.Statements.AddRange(statements);

            // The loop is wrapped in an if on the same condition and the if is built with a null
            // method so that only the wrapper, not the bare loop, goes into the target method; the
            // condition object is shared by both nodes.
            var ifStatement = IfThen(null, testCondition, loop);

            // Only the wrapping if is added to the method, while the inner loop is what is
            // returned; adding the returned value to another method as well would place the loop
            // twice.
            if (method != null)
            {
                method.Statements.Add(ifStatement);
            }
            return loop;
        }

        /// <summary>
        /// Generates a C# Language While Statement.
        /// </summary>
        /// <param name="method">
        /// The <see cref="CodeMemberMethod"/> instance to have the generated statement added to. 
        /// <c>null</c>, will return the generated statement without adding it to a method.
        /// </param>
        /// <param name="testCondition">
        /// The <see cref="CodeExpression"/> instance containing the code with
        /// which to test whether the Loop statement will loop. Set to <c>true</c> to
        /// loop continuously. 
        /// </param>
        /// <param name="statements">
        /// The <see cref="CodeStatement"/> collection containing statements
        /// to execute during execution of the iteration statement.
        /// </param>
        /// <returns>The generated While statement instance</returns>
        public static CodeStatement While(CodeMemberMethod method, CodeExpression testCondition, CodeStatementCollection statements)
        {
            // Same construction as the array overload; a null statements collection is passed to
            // AddRange as-is.
            var loop = new CodeIterationStatement(null,
                                    testCondition,
                                    null,
                                    new CodeStatement[] { });
            loop.Statements.AddRange(statements);

            // Same if-wrapping as the array overload, again with a null method so the if is not
            // added twice.
            var ifStatement = IfThen(null, testCondition, loop);

            if (method != null)
            {
                method.Statements.Add(ifStatement);
            }
            // The caller receives the inner loop, not the if that was added to the method.
            return loop;
        }
    }
}
