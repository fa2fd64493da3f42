Imports System.Collections.Generic
Imports System.Text


Namespace Primitives

''' <summary>
''' Esta classe não pode dar inherit e possui contrutores hidden!
''' </summary>
''' <remarks></remarks>
<Global.System.Diagnostics.DebuggerStepThrough(), _
Global.System.Serializable()> _
    Public Module Int16Array

#Region "Constants"
        ''' <summary>
        ''' Zero length, so this one shared instance has no element a caller could overwrite.
        ''' Insert, Remove and RemoveOccurrences return it for empty results.
        ''' </summary>
        Public ReadOnly Empty As Short() = System.Array.CreateInstance(GetType(Short), 0)
#End Region

#Region "Shared Functions"
        ''' <summary>
        ''' Converte um array de Int16 para o respectivo valor hexadecimal em String.
        ''' </summary>
        ''' <param name="_values">Array de Int16 a ser convertido.
        ''' Se o _value não possuir valores, ele será convertido para String.Empty.</param>
        ''' <param name="_separator">Separador para o respectivo Int16 em hexadecimal.
        ''' Se não existir um separador, passe String.Empty.</param>
        ''' <returns>Numero em hexadecimal seguido do separador.
        ''' Não adiciona o separador para o ultimo valor do array.</returns>
        ''' <remarks></remarks>
        Public Function ToHexadecimalString(ByVal _values As Short(), _
                                            ByVal _separator As String) _
            As String
            Assert.IsNullNot(_values, "_values", True)
            Assert.IsEmptyNot(_separator, "_separator", True)

            Dim _newValue As StringBuilder = _
              New StringBuilder(String.Empty)

            ' Stops one short of the end so the separator goes only between values; with fewer
            ' than two values this loop does not run. Three values give value, separator, value,
            ' separator, value.
            For _index As Integer = 0 To _values.Length - 2
                _newValue.Append(Int16.ToHexadecimalString(_values(_index)))
                _newValue.Append(_separator)
            Next _index

            ' Writes the last value without a separator. An empty array leaves the builder empty,
            ' so String.Empty is returned.
            If (_values.Length >= 1) Then
                _newValue.Append(Int16.ToHexadecimalString(_values(_values.Length - 1)))
            End If

            Return _newValue.ToString()
        End Function

        ''' <summary>
        ''' Converte um array de Int16 para o respectivo valor hexadecimal em String.
        ''' </summary>
        ''' <param name="_values">Array de Int16 a ser convertido.
        ''' Se o _value não possuir valores, ele será convertido para String.Empty.</param>
        ''' <param name="_separator">Separador para o respectivo Int16 em hexadecimal.</param>
        ''' <returns>Numero em hexadecimal seguido do separador.
        ''' Não adiciona o separador para o ultimo valor do array.</returns>
        ''' <remarks></remarks>
        Public Function ToHexadecimalString(ByVal _values As Short(), _
                                            ByVal _separator As Char) _
            As String
            ' The character is passed on as a one-character string.
            Return ToHexadecimalString(_values, CStr(_separator))
        End Function

        ''' <summary>
        ''' Converte um array de Int16 em hexadecimal para o respectivo array
        ''' de Int16.
        ''' </summary>
        ''' <param name="_values">String que representa o array de Int16 em
        ''' hexadecimal. Se o String não possuir nenhum numero em
        ''' hexadecimal, o mesmo será convertido para null.</param>
        ''' <param name="_separator">Separador de cada Int16 disposto no
        ''' _values. Se não existir um separador, mande String.Empty.</param>
        ''' <returns>Array de Int16 convertido a partir do string.</returns>
        ''' <remarks></remarks>
        Public Function FromHexadecimalString(ByVal _values As String, _
                                              ByVal _separator As String) _
            As Short()
            Assert.IsNullNot(_values, "_values", True)
            Assert.IsEmptyNot(_separator, "_separator", True)

            Dim _values_1 As String() = [String].Split(_values, _separator)
            Dim _value As String

            For Each _value In _values_1
                ' Each piece must be one or more hex digits, so an empty piece, as from two
                ' separators in a row or a trailing one, fails here. All pieces are checked before
                ' any is converted. The pattern sets no length limit; the range of each piece is
                ' left to Int16.FromHexadecimalString.
                Assert.IsInRegularExpression(_value, "_value", "^([0-9a-fA-F]{1})([0-9a-fA-F]{1})*$", True)
            Next _value

            ' Split again with the same arguments, so these pieces are the ones checked above.
            Dim _values_2 As String() = [String].Split(_values, _separator)
            Dim _newValues As List(Of Short) = New List(Of Short)

            For Each _value In _values_2
                _newValues.Add(Int16.FromHexadecimalString(_value))
            Next _value

            Return _newValues.ToArray()
        End Function

        ''' <summary>
        ''' Converte um array de Int16 em hexadecimal para o respectivo array
        ''' de Int16.
        ''' </summary>
        ''' <param name="_values">String que representa o array de Int16 em
        ''' hexadecimal. Se o String não possuir nenhum numero em
        ''' hexadecimal, o mesmo será convertido para null.</param>
        ''' <param name="_separator">Separador de cada Int16 disposto no
        ''' _values.</param>
        ''' <returns>Array de Int16 convertido a partir do string.</returns>
        ''' <remarks></remarks>
        Public Function FromHexadecimalString(ByVal _values As String, _
                                              ByVal _separator As Char) _
            As Short()
            ' The character is passed on as a one-character string.
            Return FromHexadecimalString(_values, CStr(_separator))
        End Function

        ''' <summary>
        ''' Retorna um sub-array
        ''' </summary>
        ''' <param name="_value">Array de Int16.</param>
        ''' <param name="_beginIndex">Indice inicial. [0 a _value.Length - 1].</param>
        ''' <param name="_endIndex">Indice final. [_beginIndex a _value.Length - 1].</param>
        ''' <returns>Uma sub-array, ou null se nada mudou.</returns>
        ''' <remarks></remarks>
        Public Function SubArray(ByVal _value As Short(), _
                                 ByVal _beginIndex As Integer, _
                                 ByVal _endIndex As Integer) _
            As Short()
            ' An empty array has no valid index, so it fails this check instead of giving an empty
            ' slice.
            Assert.IsArrayEmptyNot(_value, "_value", True)
            Assert.IsInRange(_beginIndex, "_beginIndex", 0, _value.Length - 1, True)
            Assert.IsInRange(_endIndex, "_endIndex", _beginIndex, _value.Length - 1, True)

            ' The upper bound is _endIndex - _beginIndex, so the array holds _endIndex -
            ' _beginIndex + 1 elements; both indexes are inclusive. Begin 2 and end 4 copy three
            ' elements.
            Dim _return As Short() = New Short(_endIndex - _beginIndex) {}

            System.Array.Copy(_value, _beginIndex, _return, 0, _endIndex - _beginIndex + 1)

            Return _return
        End Function

        ''' <summary>
        ''' Insere um array em uma posição de outro array.
        ''' </summary>
        ''' <param name="_value">Array aonde será inserido _valueToInsert.</param>
        ''' <param name="_index">Posição onde _valueToInsert será inserido. [0 a _value.Length].</param>
        ''' <param name="_valueToInsert">Array que será inserido em _value.</param>
        ''' <returns>Um novo array com _valueToInsert inserido em _value na posição
        ''' _index. Se os arrays forem null ou não possuirem elementos o mesmo
        ''' será */Empty/*.</returns>
        ''' <remarks></remarks>
        Public Function Insert(ByVal _value As Short(), _
                               ByVal _index As Integer, _
                               ByVal _valueToInsert As Short()) _
            As Short()
            Assert.IsNullNot(_value, "_value", True)
            Assert.IsNullNot(_valueToInsert, "_valueToInsert", True)
            ' _index may equal _value.Length, which puts _valueToInsert after the last element.
            ' For an empty _value only 0 passes.
            Assert.IsInRange(_index, "_index", 0, _value.Length, True)

            Dim _return As Short() = Nothing

            ' Both empty gives the shared Empty. When only one side is empty a clone is returned,
            ' so the result is never one of the caller's arrays.
            If (_value.Length + _valueToInsert.Length = 0) Then
                _return = Empty
            ElseIf (_valueToInsert.Length = 0) Then
                _return = _value.Clone()
            ElseIf (_value.Length = 0) Then
                _return = _valueToInsert.Clone()
            Else
                ' Visual Basic sizes arrays by upper bound, hence the -1; the array holds exactly
                ' both lengths.
                _return = New Short(_value.Length + _valueToInsert.Length - 1) {}
                ' Head, then the inserted array, then the rest of _value shifted right by the
                ' inserted length. For {1,2,3}, index 1 and {9}: {1}, {9} and {2,3} give
                ' {1,9,2,3}.
                System.Array.Copy(_value, 0, _return, 0, _index)
                System.Array.Copy(_valueToInsert, 0, _return, _index, _valueToInsert.Length)
                System.Array.Copy(_value, _index, _return, _index + _valueToInsert.Length, _value.Length - _index)
            End If

            Return _return
        End Function

        ''' <summary>
        ''' Insere um Int16 em uma posição de um array.
        ''' </summary>
        ''' <param name="_value">Array aonde será inserido o _valueToInsert.</param>
        ''' <param name="_index">Posição aonde será inserido o _valueToInsert.</param>
        ''' <param name="_valueToInsert">Int16 a ser inserido no _value.</param>
        ''' <returns>Um novo array com _valueToInsert inserido na posição
        ''' _index do _value. Se o array for null o mesmo será transformado em um
        ''' array de único valor.</returns>
        ''' <remarks></remarks>
        Public Function Insert(ByVal _value As Short(), _
                               ByVal _index As Integer, _
                               ByVal _valueToInsert As Short) _
            As Short()
            Assert.IsNullNot(_value, "_value", True)
            Assert.IsInRange(_index, "_index", 0, _value.Length, True)

            Return Insert(_value, _index, New Short() {_valueToInsert})
        End Function

        ''' <summary>
        ''' Insere um Int16 em uma posição de um array.
        ''' </summary>
        ''' <param name="_value">Int16 aonde será inserido o _valueToInsert.</param>
        ''' <param name="_index">Posição aonde será inserido o _valueToInsert. Se você
        ''' quiser para antes do valor inicial, mude esta posição para 0. Se for para
        ''' depois do valor, mantenha como 1.</param>
        ''' <param name="_valueToInsert">Array a ser inserido no _value.</param>
        ''' <returns>Um novo array com _valueToInsert inserido na posição
        ''' _index do _value. Se o array for null o mesmo será transformado em um
        ''' array de único valor.</returns>
        ''' <remarks></remarks>
        Public Function Insert(ByVal _value As Short, _
                               ByVal _index As Integer, _
                               ByVal _valueToInsert As Short()) _
            As Short()
            Assert.IsNullNot(_valueToInsert, "_valueToInsert", True)
            Assert.IsInRange(_index, "_index", 0, 1, True)

            ' Index 0 puts _valueToInsert before _value, 1 puts it after.
            Return Insert(New Short() {_value}, _index, _valueToInsert)
        End Function

        ''' <summary>
        ''' Insere um Int16 em uma posição de um Int16.
        ''' </summary>
        ''' <param name="_value">Int16 aonde será inserido o _valueToInsert.</param>
        ''' <param name="_index">Posição aonde será inserido o _valueToInsert.</param>
        ''' <param name="_valueToInsert">Int16 a ser inserido no _value.</param>
        ''' <returns>Um array com o _valueToInsert.</returns>
        ''' <remarks></remarks>
        Public Function Insert(ByVal _value As Short, _
                               ByVal _index As Integer, _
                               ByVal _valueToInsert As Short) _
            As Short()
            Assert.IsInRange(_index, "_index", 0, 1, True)

            ' Always two elements: index 0 gives {_valueToInsert, _value}, 1 gives {_value,
            ' _valueToInsert}.
            Return Insert(New Short() {_value}, _index, New Short() {_valueToInsert})
        End Function

        ''' <summary>
        ''' Remove valores de um array e mantém o array coeso.
        ''' </summary>
        ''' <param name="_value">Array onde os valores serão removidos.</param>
        ''' <param name="_beginIndex">Indice inicial do array. [0 a _value.Length - 1].</param>
        ''' <param name="_endIndex">Indice final do array. [_beginIndex a _value.Length - 1].</param>
        ''' <returns>Novo array com os valores removidos. Se todos foram removidos, retorna
        ''' o */Empty/*. Se o _value for null o mesmo será retornado.</returns>
        ''' <remarks></remarks>
        Public Function Remove(ByVal _value As Short(), _
                               ByVal _beginIndex As Integer, _
                               ByVal _endIndex As Integer) _
            As Short()
            Assert.IsArrayEmptyNot(_value, "_value", True)
            Assert.IsInRange(_beginIndex, "_beginIndex", 0, _value.Length - 1, True)
            Assert.IsInRange(_endIndex, "_endIndex", _beginIndex, _value.Length - 1, True)

            Dim _return As Short() = Nothing

            ' The inclusive range covers the whole array, so the shared Empty is returned.
            If (_endIndex - _beginIndex + 1 = _value.Length) Then
                _return = Empty
            Else
                ' Keeps the elements before _beginIndex; at 0 there are none and Empty stands in.
                If (_beginIndex >= 1) Then
                    _return = SubArray(_value, 0, _beginIndex - 1)
                Else
                    _return = Empty
                End If

                ' Adds the elements after _endIndex at the end, since the index passed is
                ' _return.Length. For {1,2,3,4,5} with 1..2 the head {1} and tail {4,5} give
                ' {1,4,5}.
                If (_endIndex + 1 < _value.Length) Then
                    _return = Insert(_return, _return.Length, SubArray(_value, _endIndex + 1, _value.Length - 1))
                End If
            End If

            Return _return
        End Function

        ''' <summary>
        ''' Coloca um array no início do _value.
        ''' </summary>
        ''' <param name="_value">Array que receberá o _valueToInsert.</param>
        ''' <param name="_valueToInsert">Array que será inserido no _value.</param>
        ''' <returns>Array com o _valueToInsert no início do _value.</returns>
        ''' <remarks></remarks>
        Public Function Append(ByVal _value As Short(), _
                               ByVal _valueToInsert As Short()) _
            As Short()
            Assert.IsNullNot(_value, "_value", True)
            Assert.IsNullNot(_valueToInsert, "_valueToInsert", True)

            ' Inserting at _value.Length places _valueToInsert after the last element: {1,2} and
            ' {3} give {1,2,3}.
            Return Insert(_value, _value.Length, _valueToInsert)
        End Function

        ''' <summary>
        ''' Coloca um Int16 no início do _value.
        ''' </summary>
        ''' <param name="_value">Array que receberá o _valueToInsert.</param>
        ''' <param name="_valueToInsert">Int16 que será inserido no _value.</param>
        ''' <returns>Um array com o valor no início do _value.</returns>
        ''' <remarks></remarks>
        Public Function Append(ByVal _value As Short(), _
                               ByVal _valueToInsert As Short) _
            As Short()
            Assert.IsNullNot(_value, "_value", True)

            Return Append(_value, New Short() {_valueToInsert})
        End Function

        ''' <summary>
        ''' Coloca um array no início de um Int16.
        ''' </summary>
        ''' <param name="_value">Int16 que receberá o _valueToInsert.</param>
        ''' <param name="_valueToInsert">Array que será inserido no _value.</param>
        ''' <returns>Array com o _valueToInsert no início do _value.</returns>
        ''' <remarks></remarks>
        Public Function Append(ByVal _value As Short, _
                               ByVal _valueToInsert As Short()) _
            As Short()
            Assert.IsNullNot(_valueToInsert, "_valueToInsert", True)

            ' _value becomes the first element, followed by _valueToInsert.
            Return Append(New Short() {_value}, _valueToInsert)
        End Function

        ''' <summary>
        ''' Coloca um Int16 no início de um Int16.
        ''' </summary>
        ''' <param name="_value">Int16 que receberá o _valueToInsert.</param>
        ''' <param name="_valueToInsert">Int16 que será inserido no _value.</param>
        ''' <returns>Um array com o valor no início do _value.</returns>
        ''' <remarks></remarks>
        Public Function Append(ByVal _value As Short, _
                               ByVal _valueToInsert As Short) _
            As Short()
            ' The result is always {_value, _valueToInsert}.
            Return Append(New Short() {_value}, New Short() {_valueToInsert})
        End Function

        ''' <summary>
        ''' Encontra as ocorrências de um array no outro.
        ''' </summary>
        ''' <param name="_value">Array aonde será buscada a ocorrência.</param>
        ''' <param name="_valueToSearch">Array que será buscado.</param>
        ''' <returns>Array de Occurence com as ocorrências encontradas, onde 
        ''' cada um quer dizer que, no _value, a partir do Occurence.BeginIndex
        ''' até Occurence.EndIndex possui o _valueToSearch.</returns>
        ''' <remarks></remarks>
        Public Function FindOccurrences(ByVal _value As Short(), _
                                        ByVal _valueToSearch As Short()) _
            As Occurrence()
            Assert.IsNullNot(_value, "_value", True)
            Assert.IsArrayEmptyNot(_valueToSearch, "_valueToSearch", True)

            Dim _occurences As List(Of Occurrence) = New List(Of Occurrence)

            ' An empty _value yields no occurrences.
            If (_value.Length >= 1) Then
                ' The upper bound is the last start where the whole pattern still fits, so _index
                ' + _indexToSearch never passes the last element. A pattern longer than _value
                ' makes the bound negative and the loop does not run.
                For _index As Integer = 0 To _value.Length - _valueToSearch.Length
                    Dim _success As Boolean = True

                    For _indexToSearch As Integer = 0 To _valueToSearch.Length - 1
                        If (_value(_index + _indexToSearch) <> _valueToSearch(_indexToSearch)) Then
                            _success = False
                            Exit For
                        End If
                    Next _indexToSearch

                    If (_success) Then
                        _occurences.Add(New Occurrence(_index, _index + _valueToSearch.Length - 1))
                        ' Moves the start past the match, and Next then adds one more, so the next
                        ' try begins right after the match's end and matches never overlap. For
                        ' {1,1,1} with pattern {1,1} only 0..1 is found, not 1..2 as well.
                        ' RemoveOccurrences and ReplaceOccurrences size their results on this.
                        _index += (_valueToSearch.Length - 1)
                    End If
                Next _index
            End If

            Return _occurences.ToArray()
        End Function

        ''' <summary>
        ''' Encontra as ocorrências de um Int16 no Array.
        ''' </summary>
        ''' <param name="_value">Array aonde será buscada a ocorrência.</param>
        ''' <param name="_valueToSearch">Int16 que será buscado.</param>
        ''' <returns>Array de Occurence com as ocorrências encontradas, onde 
        ''' cada um quer dizer que, no _value, a partir do Occurence.BeginIndex
        ''' até Occurence.EndIndex possui o _valueToSearch.</returns>
        ''' <remarks></remarks>
        Public Function FindOccurrences(ByVal _value As Short(), _
                                        ByVal _valueToSearch As Short) _
            As Occurrence()
            Assert.IsNullNot(_value, "_value", True)

            Return FindOccurrences(_value, New Short() {_valueToSearch})
        End Function

        ''' <summary>
        ''' Remove as ocorrências de um array em outro.
        ''' </summary>
        ''' <param name="_value">Array aonde será buscada a ocorrência.</param>
        ''' <param name="_valueToRemove">Array que será removido.</param>
        ''' <returns>Novo array sem as occorrências encontradas.
        ''' Se _value for null o valor será null.</returns>
        ''' <remarks></remarks>
        Public Function RemoveOccurrences(ByVal _value As Short(), _
                                          ByVal _valueToRemove As Short()) _
            As Short()
            Assert.IsNullNot(_value, "_value", True)
            Assert.IsArrayEmptyNot(_valueToRemove, "_valueToRemove", True)

            Dim _newValue As Short() = Nothing
            Dim _occurences As Occurrence() = FindOccurrences(_value, _valueToRemove)

            ' With no match a copy is still returned, never _value itself, so the result can be
            ' changed without touching the input.
            If (_occurences.Length = 0) Then
                _newValue = _value.Clone()
            ElseIf (_value.Length = _occurences.Length * _valueToRemove.Length) Then
                _newValue = Empty
            Else
                ' Size is the length minus every matched element, which holds only because matches
                ' do not overlap. For {5,1,2,6,1,2} with {1,2} found at 1..2 and 4..5 this is 6 -
                ' 2*2 = 2, giving {5,6}.
                _newValue = New Short(_value.Length - _occurences.Length * _valueToRemove.Length - 1) {}

                Dim _newIndex As Integer = 0

                ' Head before the first match, skipped when the first match starts at 0.
                If (_occurences(0).BeginIndex >= 1) Then
                    System.Array.Copy(_value, 0, _newValue, _newIndex, _occurences(0).BeginIndex)
                    _newIndex += _occurences(0).BeginIndex
                End If

                For _index As Integer = 1 To _occurences.Length - 1
                    ' Copies the gap between two matches. The count Begin(i) - End(i-1) - 1 is 0
                    ' when matches are adjacent, and then nothing is copied. In the {5,1,2,6,1,2}
                    ' case the gap is 4 - 2 - 1 = 1, the single 6.
                    System.Array.Copy(_value, _occurences(_index - 1).EndIndex + 1, _newValue, _newIndex, _occurences(_index).BeginIndex - _occurences(_index - 1).EndIndex - 1)
                    _newIndex += (_occurences(_index).BeginIndex - _occurences(_index - 1).EndIndex - 1)
                Next _index

                ' Tail after the last match, skipped when the last match ends on the final
                ' element.
                If (_occurences(_occurences.Length - 1).EndIndex < _value.Length - 1) Then
                    System.Array.Copy(_value, _occurences(_occurences.Length - 1).EndIndex + 1, _newValue, _newIndex, _value.Length - _occurences(_occurences.Length - 1).EndIndex - 1)
                End If
            End If

            Return _newValue
        End Function

        ''' <summary>
        ''' Remove as ocorrências de um Int16 em um array.
        ''' </summary>
        ''' <param name="_value">Array aonde será buscada a ocorrência.</param>
        ''' <param name="_valueToRemove">Int16 que será removido.</param>
        ''' <returns>Novo array sem as occorrências encontradas.
        ''' Se _value for null o valor será null.</returns>
        ''' <remarks></remarks>
        Public Function RemoveOccurrences(ByVal _value As Short(), _
                                          ByVal _valueToRemove As Short) _
            As Short()
            Assert.IsNullNot(_value, "_value", True)

            Return RemoveOccurrences(_value, New Short() {_valueToRemove})
        End Function

        ''' <summary>
        ''' Substitui as ocorrências de um array em outro.
        ''' </summary>
        ''' <param name="_value">Array aonde será buscada a ocorrência.</param>
        ''' <param name="_valueToSearch">Array que será buscado.</param>
        ''' <param name="_valueToReplace">Array que substituirá todos as 
        ''' ocorrencias de _valueToSearch.</param>
        ''' <returns>Novo array substituindo o _valueToSearch por _valueToReplace em
        ''' todas as ocorrências de _value contendo o _valueToSearch. Se
        ''' o _value for null o resultado será null.</returns>
        ''' <remarks></remarks>
        Public Function ReplaceOccurrences(ByVal _value As Short(), _
                                           ByVal _valueToSearch As Short(), _
                                           ByVal _valueToReplace As Short()) _
            As Short()
            Assert.IsNullNot(_value, "_value", True)
            Assert.IsArrayEmptyNot(_valueToSearch, "_valueToSearch", True)
            Assert.IsNullNot(_valueToReplace, "_valueToReplace", True)

            Dim _newValue As Short() = Nothing
            Dim _occurences As Occurrence() = FindOccurrences(_value, _valueToSearch)

            If (_occurences.Length = 0) Then
                _newValue = _value.Clone()
            Else
                ' Each match swaps the search length for the replacement length. For {5,1,2,6},
                ' with {1,2} replaced by {9}: 4 - 1*2 + 1*1 = 3, giving {5,9,6}. An empty
                ' replacement whose matches cover the whole array gives New Short(-1) {}, a
                ' zero-length array.
                _newValue = New Short(_value.Length - _occurences.Length * _valueToSearch.Length + _occurences.Length * _valueToReplace.Length - 1) {}

                Dim _newIndex As Integer = 0

                ' Both branches write the replacement for the first match; the head before it is
                ' copied only when the first match does not begin at 0.
                If (_occurences(0).BeginIndex >= 1) Then
                    System.Array.Copy(_value, 0, _newValue, _newIndex, _occurences(0).BeginIndex)
                    _newIndex += _occurences(0).BeginIndex
                    System.Array.Copy(_valueToReplace, 0, _newValue, _newIndex, _valueToReplace.Length)
                    _newIndex += _valueToReplace.Length
                Else
                    System.Array.Copy(_valueToReplace, 0, _newValue, _newIndex, _valueToReplace.Length)
                    _newIndex += _valueToReplace.Length
                End If

                For _index As Integer = 1 To _occurences.Length - 1
                    System.Array.Copy(_value, _occurences(_index - 1).EndIndex + 1, _newValue, _newIndex, _occurences(_index).BeginIndex - _occurences(_index - 1).EndIndex - 1)
                    _newIndex += (_occurences(_index).BeginIndex - _occurences(_index - 1).EndIndex - 1)
                    System.Array.Copy(_valueToReplace, 0, _newValue, _newIndex, _valueToReplace.Length)
                    _newIndex += _valueToReplace.Length
                Next _index

                If (_occurences(_occurences.Length - 1).EndIndex < _value.Length - 1) Then
                    ' Same tail step as in RemoveOccurrences: the elements after the last match,
                    ' if any.
                    System.Array.Copy(_value, _occurences(_occurences.Length - 1).EndIndex + 1, _newValue, _newIndex, _value.Length - _occurences(_occurences.Length - 1).EndIndex - 1)
                End If
            End If

            Return _newValue
        End Function

        ''' <summary>
        ''' Substitui as ocorrências de um array em outro.
        ''' </summary>
        ''' <param name="_value">Array aonde será buscada a ocorrência.</param>
        ''' <param name="_valueToSearch">Array que será buscado.</param>
        ''' <param name="_valueToReplace">Int16 que substituirá todos as 
        ''' ocorrencias de _valueToSearch.</param>
        ''' <returns>Novo array substituindo o _valueToSearch por _valueToReplace em
        ''' todas as ocorrências de _value contendo o _valueToSearch. Se
        ''' o _value for null o resultado será null.</returns>
        ''' <remarks></remarks>
        Public Function ReplaceOccurrences(ByVal _value As Short(), _
                                           ByVal _valueToSearch As Short(), _
                                           ByVal _valueToReplace As Short) _
            As Short()
            Assert.IsNullNot(_value, "_value", True)
            Assert.IsArrayEmptyNot(_valueToSearch, "_valueToSearch", True)

            Return ReplaceOccurrences(_value, _valueToSearch, New Short() {_valueToReplace})
        End Function

        ''' <summary>
        ''' Substitui as ocorrências de um array em outro.
        ''' </summary>
        ''' <param name="_value">Array aonde será buscada a ocorrência.</param>
        ''' <param name="_valueToSearch">Int16 que será buscado.</param>
        ''' <param name="_valueToReplace">Array que substituirá todos as 
        ''' ocorrencias de _valueToSearch.</param>
        ''' <returns>Novo array substituindo o _valueToSearch por _valueToReplace em
        ''' todas as ocorrências de _value contendo o _valueToSearch. Se
        ''' o _value for null o resultado será null.</returns>
        ''' <remarks></remarks>
        Public Function ReplaceOccurrences(ByVal _value As Short(), _
                                           ByVal _valueToSearch As Short, _
                                           ByVal _valueToReplace As Short()) _
            As Short()
            Assert.IsNullNot(_value, "_value", True)
            Assert.IsNullNot(_valueToReplace, "_valueToReplace", True)

            Return ReplaceOccurrences(_value, New Short() {_valueToSearch}, _valueToReplace)
        End Function

        ''' <summary>
        ''' Substitui as ocorrências de um array em outro.
        ''' </summary>
        ''' <param name="_value">Array aonde será buscada a ocorrência.</param>
        ''' <param name="_valueToSearch">Int16 que será buscado.</param>
        ''' <param name="_valueToReplace">Int16 que substituirá todos as 
        ''' ocorrencias de _valueToSearch.</param>
        ''' <returns>Novo array substituindo o _valueToSearch por _valueToReplace em
        ''' todas as ocorrências de _value contendo o _valueToSearch. Se
        ''' o _value for null o resultado será null.</returns>
        ''' <remarks></remarks>
        Public Function ReplaceOccurrences(ByVal _value As Short(), _
                                           ByVal _valueToSearch As Short, _
                                           ByVal _valueToReplace As Short) _
            As Short()
            Assert.IsNullNot(_value, "_value", True)

            Return ReplaceOccurrences(_value, New Short() {_valueToSearch}, New Short() {_valueToReplace})
        End Function

        ''' <summary>
        ''' Inverte um array.
        ''' </summary>
        ''' <param name="_value">Array para inverter.</param>
        ''' <returns>Array com os valores invertidos. Exemplo: 
        ''' Invert(new int[] { 0 , 1 , 2 , 3 , 4 }); //new int[] { 4 , 3 , 2 , 1 , 0 }.
        ''' Se o valor como _value for null o retorno do mesmo deverá ser null.</returns>
        ''' <remarks></remarks>
        Public Function Invert(ByVal _value As Short()) _
            As Short()
            Assert.IsNullNot(_value, "_value", True)

            ' Same length as _value, so an empty input gives an empty result. Element i takes
            ' _value(Length - 1 - i): {1,2,3} becomes {3,2,1}.
            Dim _newValue As Short() = System.Array.CreateInstance(GetType(Short), _value.Length)

            For _index As Integer = 0 To _value.Length - 1
                _newValue(_index) = _value(_value.Length - _index - 1)
            Next _index

            Return _newValue
        End Function

        ''' <summary>
        ''' Testa a igualdade de um array com outro. Se ao menos um ou ambos os
        ''' arrays forem nulos, o resultado será falso.
        ''' Valores null serão falso.
        ''' </summary>
        ''' <param name="_valueFirst">Array 1, que será testado com o Array 2.</param>
        ''' <param name="_valueSecond">Array 2, que será testado com o Array 1.</param>
        ''' <returns>True caso Array1 seja igual Array2.</returns>
        ''' <remarks></remarks>
        Public Function AreEqual(ByVal _valueFirst As Short(), _
                                 ByVal _valueSecond As Short()) _
            As Boolean
            Dim _return As Boolean = False

            ' Two null arrays are treated as equal.
            If Assert.IsNull(_valueFirst, "_valueFirst", False) AndAlso _
                Assert.IsNull(_valueSecond, "_valueSecond", False) Then

                _return = True
            ElseIf Assert.IsNullNot(_valueFirst, "_valueFirst", False) AndAlso _
                Assert.IsNullNot(_valueSecond, "_valueSecond", False) AndAlso _
                Assert.IsInRange(_valueFirst.Length, "_valueFirst.Length", _
                                 _valueSecond.Length, _valueSecond.Length, False) Then

                ' Two empty arrays are equal without comparing elements.
                If Assert.IsInRange(_valueFirst.Length, "_valueFirst.Length", 0, 0, False) Then
                    _return = True
                Else
                    _return = True

                    ' Stops at the first differing element.
                    For _index As Integer = 0 To _valueFirst.Length - 1
                        If _valueFirst(_index) <> _valueSecond(_index) Then
                            _return = False
                            Exit For
                        End If
                    Next _index
                End If
            End If
            Return _return
        End Function

#End Region

    End Module

End Namespace
