Imports System.Linq.Expressions
Imports Microsoft.EntityFrameworkCore.Query
Imports Microsoft.VisualBasic.CompilerServices

Namespace Models

    ''' <summary>
    ''' EF Core 3.1 übersetzt den Visual-Basic-Stringvergleich (Operators.CompareString(a, b, _) = 0 bzw. &lt;&gt; 0)
    ''' und VBs "a Is/IsNot Nothing" (Vergleich von CObj(a) mit Nothing) nicht. Diese Vorverarbeitung macht daraus
    ''' a = b bzw. a &lt;&gt; b, bevor EF die Abfrage übersetzt.
    ''' </summary>
    Public Class VbStringVergleichVisitor
        Inherits ExpressionVisitor

        ''' <summary>
        ''' Rewrites two VB-specific shapes and hands every other node to the base visitor, which
        ''' visits its children. Comparisons nested inside AndAlso, OrElse or lambdas are therefore
        ''' reached as well.
        ''' </summary>
        Protected Overrides Function VisitBinary(node As BinaryExpression) As Expression
            Dim Aufruf = TryCast(node.Left, MethodCallExpression)
            Dim Null = TryCast(node.Right, ConstantExpression)
            ' Matches only CompareString(a, b, flag) on the left with the constant 0 on the right,
            ' under = or <>. For example, x.Name = "Abc" becomes Equal(x.Name, "Abc"). The
            ' text-compare flag in the third argument is dropped, and forms such as < 0 stay
            ' unchanged.
            If (node.NodeType = ExpressionType.Equal OrElse node.NodeType = ExpressionType.NotEqual) AndAlso
                Aufruf IsNot Nothing AndAlso Aufruf.Method.DeclaringType Is GetType(Operators) AndAlso Aufruf.Method.Name = "CompareString" AndAlso
                Null IsNot Nothing AndAlso Equals(Null.Value, 0) Then
                ' Both operands are visited first so that VB constructs inside them are rewritten
                ' too.
                Dim Links = Visit(Aufruf.Arguments(0))
                Dim Rechts = Visit(Aufruf.Arguments(1))
                Return If(node.NodeType = ExpressionType.Equal, Expression.Equal(Links, Rechts), Expression.NotEqual(Links, Rechts))
            End If
            Dim Objekt = TryCast(node.Left, UnaryExpression)
            ' Covers CObj(x) compared with a Nothing constant. Value types, Nullable(Of T)
            ' included, are skipped, since Expression.Constant(Nothing, t) throws for a
            ' non-nullable value type.
            If (node.NodeType = ExpressionType.Equal OrElse node.NodeType = ExpressionType.NotEqual) AndAlso
                Objekt IsNot Nothing AndAlso Objekt.NodeType = ExpressionType.Convert AndAlso Objekt.Type Is GetType(Object) AndAlso
                Null IsNot Nothing AndAlso Null.Value Is Nothing AndAlso Not Objekt.Operand.Type.IsValueType Then
                Dim Wert = Visit(Objekt.Operand)
                ' MakeBinary keeps the node type, so Is stays Equal and IsNot stays NotEqual, now
                ' against a null constant of x's own type instead of Object.
                Return Expression.MakeBinary(node.NodeType, Wert, Expression.Constant(Nothing, Wert.Type))
            End If
            Return MyBase.VisitBinary(node)
        End Function
    End Class

    Public Class VbStringVergleichPreprocessor
        Inherits RelationalQueryTranslationPreprocessor

        Public Sub New(Abhaengigkeiten As QueryTranslationPreprocessorDependencies, RelationaleAbhaengigkeiten As RelationalQueryTranslationPreprocessorDependencies, Kontext As QueryCompilationContext)
            MyBase.New(Abhaengigkeiten, RelationaleAbhaengigkeiten, Kontext)
        End Sub

        ''' <summary>
        ''' The visitor runs over the whole query before EF's own preprocessing, which therefore
        ''' sees only plain = and &lt;&gt;.
        ''' </summary>
        Public Overrides Function Process(query As Expression) As Expression
            Return MyBase.Process(New VbStringVergleichVisitor().Visit(query))
        End Function
    End Class

    ''' <summary>
    ''' Holds the dependencies once and creates a fresh preprocessor for each query compilation
    ''' context. It takes effect only where it is registered in place of EF's
    ''' IQueryTranslationPreprocessorFactory.
    ''' </summary>
    Public Class VbStringVergleichPreprocessorFactory
        Implements IQueryTranslationPreprocessorFactory

        Private ReadOnly Abhaengigkeiten As QueryTranslationPreprocessorDependencies
        Private ReadOnly RelationaleAbhaengigkeiten As RelationalQueryTranslationPreprocessorDependencies

        Public Sub New(PiAbhaengigkeiten As QueryTranslationPreprocessorDependencies, PiRelationaleAbhaengigkeiten As RelationalQueryTranslationPreprocessorDependencies)
            Abhaengigkeiten = PiAbhaengigkeiten
            RelationaleAbhaengigkeiten = PiRelationaleAbhaengigkeiten
        End Sub

        Public Function Create(Kontext As QueryCompilationContext) As QueryTranslationPreprocessor Implements IQueryTranslationPreprocessorFactory.Create
            Return New VbStringVergleichPreprocessor(Abhaengigkeiten, RelationaleAbhaengigkeiten, Kontext)
        End Function
    End Class

End Namespace
