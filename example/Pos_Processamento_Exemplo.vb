''' <summary>
''' Sample import post-processing script, written as a user of the library writes one: it tidies
''' the description and prices a product imported without a sale price.
''' </summary>
Public Class Pos_Processamento_Exemplo
    Implements IPos_Processamento_Base

    ''' <summary>
    ''' Both dictionaries start empty with the object, and the caller fills them before calling
    ''' Executar. Executar reads Descricao from Linha_Arquivo and Preco_Venda from Produto_Importado
    ''' with the indexer, so a missing key throws KeyNotFoundException.
    ''' </summary>
    Public ReadOnly Property Produto_Importado As IDictionary(Of String, Object) = New Dictionary(Of String, Object) Implements IPos_Processamento_Base.Produto_Importado
    Public ReadOnly Property Linha_Arquivo As IDictionary(Of String, String) = New Dictionary(Of String, String) Implements IPos_Processamento_Base.Linha_Arquivo

    Public Sub Executar() Implements IPos_Processamento_Base.Executar
        Produto_Importado("Descricao") = Linha_Arquivo("Descricao").Trim().ToUpperInvariant()
        If Produto_Importado("Preco_Venda") Is Nothing Then
            ' Runs only when the import left the sale price blank. The price is cost times 1.5,
            ' rounded to two places with Math.Round's default of rounding halves to even: a cost
            ' of 2.35 gives 3.525, which becomes 3.52.
            Produto_Importado("Preco_Venda") = Math.Round(CDec(Produto_Importado("Preco_Custo")) * 1.5D, 2)
            ' Logged only when the price was computed, so a row that arrived with a sale price
            ' leaves no trace line.
            Trace("Preco_Venda calculado para o produto " & Linha_Arquivo("Codigo"))
        End If
    End Sub

    Public Sub Trace(Valor As String) Implements IPos_Processamento_Base.Trace
        Console.WriteLine("Trace: " & Valor)
    End Sub

    ''' <summary>
    ''' Each typed overload boxes its value and goes through the Object overload. That overload
    ''' formats the value with the invariant culture and passes it to the String overload. So every
    ''' Trace ends as one console line, and 2.5D prints "Trace: 2.5" whatever the machine's culture.
    ''' </summary>
    Public Sub Trace(Valor As Integer) Implements IPos_Processamento_Base.Trace
        Trace(CObj(Valor))
    End Sub

    Public Sub Trace(Valor As Decimal) Implements IPos_Processamento_Base.Trace
        Trace(CObj(Valor))
    End Sub

    Public Sub Trace(Valor As Boolean) Implements IPos_Processamento_Base.Trace
        Trace(CObj(Valor))
    End Sub

    Public Sub Trace(Valor As Date) Implements IPos_Processamento_Base.Trace
        Trace(CObj(Valor))
    End Sub

    Public Sub Trace(Valor As Double) Implements IPos_Processamento_Base.Trace
        Trace(CObj(Valor))
    End Sub

    Public Sub Trace(Valor As Object) Implements IPos_Processamento_Base.Trace
        Trace(Convert.ToString(Valor, CultureInfo.InvariantCulture))
    End Sub
End Class
