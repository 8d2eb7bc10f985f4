' Extension methods that build Infragistics grid columns from simple arguments. Each Add method
' first asks ColumnExists whether the key is already present and silently does nothing if it is;
' otherwise it creates the column, sizes it through SetColumnWidth and appends it to the
' collection. Width strings such as "auto", "*", "2*" or "120" become ColumnWidth values. The
' template-column builder writes XAML DataTemplates as XML literals, turns them into text and
' parses them back with XamlReader, so the mask, binding path and format text come straight from
' the caller's arguments.
Imports System.Windows
Imports Infragistics.Controls.Grids

Namespace Extensions
    Public Module ColumnExtensions
        <System.Runtime.CompilerServices.Extension()>
        Public Sub SetFilterOperand(ByVal voColumn As TextColumn)
            If Not voColumn Is Nothing AndAlso Not voColumn.FilterColumnSettings Is Nothing AndAlso Not voColumn.DataType Is Nothing Then
                Dim loType As Type = voColumn.DataType
                Dim loFilterOperand As FilterOperand = New EqualsOperand()
                ' Nullable types are recognised by their type name text, for example
                ' "System.Nullable`1[System.DateTime]".
                If loType.ToString.ToLower.Contains("nullable") Then
                    If loType Is GetType(Nullable(Of DateTime)) Then
                        loFilterOperand = New EqualsOperand()
                    End If
                Else
                    If loType Is GetType(Double) OrElse loType Is GetType(Integer) OrElse loType Is GetType(Decimal) OrElse loType Is GetType(UInt16) OrElse _
                       loType Is GetType(Int16) OrElse loType Is GetType(UInt16) OrElse loType Is GetType(UInt32) OrElse loType Is GetType(UInt64) OrElse loType Is GetType(UInt32) OrElse _
                       loType Is GetType(Byte) OrElse loType Is GetType(SByte) OrElse loType Is GetType(DateTime) Then
                        loFilterOperand = New EqualsOperand()
                    ElseIf loType Is GetType(String) Then
                        loFilterOperand = New ContainsOperand()
                    End If
                End If
                ' The operand is assigned only here, after the type checks, so each call replaces
                ' whatever operand the column had before.
                voColumn.FilterColumnSettings.FilteringOperand = loFilterOperand
            End If
        End Sub

        <System.Runtime.CompilerServices.Extension()>
        Public Sub SetColumnWidth(ByVal voColumn As Column, ByVal vWidth As String)
            If vWidth.ToLower = "auto" Then
                voColumn.Width = ColumnWidth.Auto
            ElseIf vWidth = "*" Then
                voColumn.Width = ColumnWidth.Star
            Else
                Dim lvValueDouble As Double = 0
                ' A trailing "*" sets the second ColumnWidth argument. For example, "2*" gives
                ' ColumnWidth(2, True) and "120" gives ColumnWidth(120, False).
                Dim lvIsPercentage As Boolean = vWidth.TrimEnd.EndsWith("*")
                ' Every "*" is removed before parsing. Double.Parse throws on text that is still
                ' not a number, such as "abc", and it reads the number using the current culture.
                lvValueDouble = Double.Parse(vWidth.Replace("*", ""))
                voColumn.Width = New ColumnWidth(lvValueDouble, lvIsPercentage)
            End If
        End Sub

        <System.Runtime.CompilerServices.Extension()>
        Public Sub AddCheckBoxColumn(ByVal voColumnCollection As ColumnBaseCollection, _
                                     ByVal vKey As String, ByVal vHeader As String, _
                                     ByVal vIsReadOnly As Boolean, ByVal vWidth As String)
            ' A duplicate key is ignored without an error, so the existing column keeps its
            ' header, width and read-only setting.
            If ColumnExists(voColumnCollection, vKey) = False Then
                Dim loColumn As New CheckBoxColumn With {.Key = vKey,
                                                         .HeaderText = vHeader,
                                                         .IsReadOnly = vIsReadOnly
                                                        }
                ' The width is set before the column is added, so a bad width string throws before
                ' the collection changes.
                SetColumnWidth(loColumn, vWidth)
                voColumnCollection.Add(loColumn)
            End If
        End Sub

        <System.Runtime.CompilerServices.Extension()>
        Public Sub AddTextColumn(ByVal voColumnCollection As ColumnBaseCollection, _
                                 ByVal vKey As String, ByVal vHeader As String, _
                                 ByVal vIsReadOnly As Boolean, ByVal vWidth As String)
            If ColumnExists(voColumnCollection, vKey) = False Then
                Dim loColumn As New TextColumn With {.Key = vKey,
                                                     .HeaderText = vHeader,
                                                     .IsReadOnly = vIsReadOnly
                                                    }
                SetColumnWidth(loColumn, vWidth)
                voColumnCollection.Add(loColumn)
            End If
        End Sub

        <System.Runtime.CompilerServices.Extension()>
        Public Sub AddUTCDateColumn(ByVal voColumnCollection As ColumnBaseCollection, _
                                     ByVal vKey As String, ByVal vHeader As String, _
                                     ByVal vIsReadOnly As Boolean, ByVal vWidth As String)
            ' This check also makes the lookup below reliable, because AddTextColumn will then add
            ' a TextColumn under exactly this key.
            If ColumnExists(voColumnCollection, vKey) = False Then
                AddTextColumn(voColumnCollection, vKey, vHeader, vIsReadOnly, vWidth)
                ' The converter can only be attached once the column exists, so it is fetched back
                ' from the collection by key. It is set after the header and width, and it changes
                ' only how cell values are shown.
                DirectCast(voColumnCollection(vKey), TextColumn).ValueConverter = New Talnotec.Silverlight.ui.DateTimeUtcToLocalValueConverter
            End If
        End Sub

        <System.Runtime.CompilerServices.Extension()>
        Public Sub AddNumericTextColumn(ByVal voColumnCollection As ColumnBaseCollection, _
                                        ByVal vKey As String, ByVal vHeader As String, _
                                        ByVal vIsReadOnly As Boolean, ByVal vWidth As String, ByVal vFormatString As String)
            If ColumnExists(voColumnCollection, vKey) = False Then
                Dim loColumn As New TextColumn With {.Key = vKey,
                                                     .HeaderText = vHeader,
                                                     .IsReadOnly = vIsReadOnly
                                                    }
                ' Numbers are right-aligned, and FormatString controls how each cell value is
                ' displayed.
                loColumn.HorizontalContentAlignment = HorizontalAlignment.Right
                loColumn.FormatString = vFormatString
                SetColumnWidth(loColumn, vWidth)
                voColumnCollection.Add(loColumn)
            End If
        End Sub

        <System.Runtime.CompilerServices.Extension()>
        Public Sub AddSBXamNumericEditorTemplateColumn(ByVal voColumnCollection As ColumnBaseCollection, _
                                                           ByVal vKey As String, ByVal vHeader As String, _
                                                           ByVal vIsReadOnly As Boolean, ByVal vWidth As String, _
                                                           ByVal vDecimals As Integer, ByVal vStringFormat As String)
            ' The column shows and edits values through SBXamNumericInput templates instead of a
            ' built-in editor. vDecimals sets the mask, and vStringFormat sets how values look
            ' when not being edited.
            If ColumnExists(voColumnCollection, vKey) = False Then
                Dim loColumn As New TemplateColumn With {.Key = vKey,
                                                     .HeaderText = vHeader,
                                                     .IsReadOnly = vIsReadOnly
                                                    }
                loColumn.HorizontalContentAlignment = HorizontalAlignment.Right

                SetColumnWidth(loColumn, vWidth)

                ' Each helper returns XAML text, which XamlReader.Parse turns into a DataTemplate.
                ' Malformed text, for example from a key or format containing quotes or braces,
                ' makes the parse throw before the column is added.
                loColumn.FilterItemTemplate = System.Windows.Markup.XamlReader.Parse(CreateSBXamNumericEditorFilterItemDataTemplate.ToString)
                loColumn.FilterEditorTemplate = System.Windows.Markup.XamlReader.Parse(CreateSBXamNumericEditorFilterEditorDataTemplate(vDecimals).ToString)
                ' The item and editor templates bind to the row property named by vKey. The filter
                ' templates bind to Value instead.
                loColumn.ItemTemplate = System.Windows.Markup.XamlReader.Parse(CreateSBXamNumericEditorItemDataTemplate(vKey, vStringFormat).ToString)
                loColumn.EditorTemplate = System.Windows.Markup.XamlReader.Parse(CreateSBXamNumericEditorEditorDataTemplate(vKey, vDecimals).ToString)

                voColumnCollection.Add(loColumn)
            End If
        End Sub

        <System.Runtime.CompilerServices.Extension()>
        Public Function ColumnExists(ByVal columnCollection As ColumnBaseCollection, ByVal columnKey As String) As Boolean
            Dim fc = (From f As ColumnBase In columnCollection
                      Where f.Key = columnKey
                      Select f).FirstOrDefault
            Return (fc IsNot Nothing)
        End Function

#Region "Native Infragistics controls templates"

#Region "SBXamNumericInput"

        Private Function CreateSBXamNumericEditorFilterItemDataTemplate() As String
            ' The default presentation namespace is declared on the literal so that XamlReader can
            ' resolve TextBlock once the template is text.
            Dim loXFilterItemTemplate = <DataTemplate xmlns="http://schemas.microsoft.com/winfx/2006/xaml/presentation">
                                            <TextBlock Text="{Binding Path=Value, Mode=TwoWay}" HorizontalAlignment="Right"/>
                                        </DataTemplate>
            Return loXFilterItemTemplate.ToString
        End Function

        Private Function CreateSBXamNumericEditorFilterEditorDataTemplate(ByVal vDecimals As Integer) As String
            ' The leading "{}" stops XAML from reading the rest as a markup extension. With
            ' vDecimals = 2 the mask is "{}{double:10.2}".
            Dim loMaskString = "{}{double:10." & vDecimals & "}"
            Dim loXFilterEditorTemplate = <DataTemplate xmlns:SBig="clr-namespace:Talnotec.Silverlight.Infragistics;assembly=Talnotec.Silverlight.Infragistics" xmlns="http://schemas.microsoft.com/winfx/2006/xaml/presentation">
                                              <SBig:SBXamNumericInput Mask=<%= loMaskString %> Value="{Binding Path=Value, Mode=TwoWay, UpdateSourceTrigger=Explicit}" ValueTypeName="Double"/>
                                          </DataTemplate>
            Return loXFilterEditorTemplate.ToString
        End Function

        Private Function CreateSBXamNumericEditorItemDataTemplate(ByVal vKey As String, ByVal vStringFormat As String) As String
            ' The binding is built as text. With vKey "Amount" and vStringFormat "N2" it reads
            ' "{Binding Path=Amount, StringFormat='N2'}".
            Dim loBinding = "{Binding Path=" & vKey & ", StringFormat='" & vStringFormat & "'}"
            Dim loXEditorTemplate = <DataTemplate xmlns:SBig="clr-namespace:Talnotec.Silverlight.Infragistics;assembly=Talnotec.Silverlight.Infragistics" xmlns="http://schemas.microsoft.com/winfx/2006/xaml/presentation">
                                        <TextBlock Text=<%= loBinding %>/>
                                    </DataTemplate>
            Return loXEditorTemplate.ToString
        End Function

        Private Function CreateSBXamNumericEditorEditorDataTemplate(ByVal vKey As String, ByVal vDecimals As Integer) As String
            Dim loMaskString = "{}{double:10." & vDecimals & "}"
            ' The converter is referenced by a StaticResource key. That key must match the x:Key
            ' declared in the Grid's resources below so the reference resolves inside the parsed
            ' template.
            Dim loBinding = "{Binding Path=" & vKey & ", Mode=TwoWay, UpdateSourceTrigger=Explicit, Converter={StaticResource SBXamNumericEditorNullToZeroConverter}}"
            ' The x namespace is declared here only because the resource below needs x:Key. The
            ' Grid wrapper exists to hold that resource next to the editor.
            Dim loXEditorTemplate = <DataTemplate xmlns:SBig="clr-namespace:Talnotec.Silverlight.Infragistics;assembly=Talnotec.Silverlight.Infragistics" xmlns:x="http://schemas.microsoft.com/winfx/2006/xaml" xmlns="http://schemas.microsoft.com/winfx/2006/xaml/presentation">
                                        <Grid>
                                            <Grid.Resources>
                                                <SBig:SBXamNumericEditorNullToZeroConverter x:Key="SBXamNumericEditorNullToZeroConverter"/>
                                            </Grid.Resources>
                                            <SBig:SBXamNumericInput Mask=<%= loMaskString %> Value=<%= loBinding %> ValueTypeName="Double"/>
                                        </Grid>
                                    </DataTemplate>
            Return loXEditorTemplate.ToString
        End Function

#End Region

#End Region

    End Module
End Namespace
