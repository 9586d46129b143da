CREATE TABLE FixaOpcoesMenus (OpcaoMenu INTEGER, LinhasPagina INTEGER);
CREATE TABLE PlaneamentoObrasEmissores (Emissor INTEGER, Identificador TEXT(50));
CREATE TABLE Oficinas (Oficina TEXT(10), Descricao TEXT(100));
CREATE TABLE Obras (Emissor INTEGER, OrdemTrabalho INTEGER, Oficina TEXT(10), Descricao TEXT(100), Situacao INTEGER);
CREATE TABLE PessoalObras (NumeroEmpregado INTEGER, Emissor INTEGER, OrdemTrabalho INTEGER, Oficina TEXT(10));
CREATE TABLE Fases (Fase INTEGER, DescricaoFase TEXT(100), FasePai INTEGER);
CREATE TABLE PontoObras (Emissor INTEGER, OrdemTrabalho INTEGER, Oficina TEXT(10), Fase INTEGER, NumeroEmpregado INTEGER,
  Data DATETIME, DataHoraInicio DATETIME, DataHoraFim DATETIME, NumeroHoras DOUBLE, DataHoraIniOriginal DATETIME,
  DataHoraFimOriginal DATETIME, NumHoras DOUBLE, CodigoExtra INTEGER);
CREATE TABLE Pessoal (NumeroEmpregado INTEGER, Nome TEXT(100));

INSERT INTO FixaOpcoesMenus VALUES (407, 2);
INSERT INTO PlaneamentoObrasEmissores VALUES (5, 'Sede');
INSERT INTO Oficinas VALUES ('SERR', 'Serralharia');
INSERT INTO Obras VALUES (5, 101, 'SERR', 'Portão da fábrica', 0);
INSERT INTO Obras VALUES (5, 102, 'SERR', 'Escada exterior', 1);
INSERT INTO Obras VALUES (5, 103, 'SERR', 'Grade fechada', 2);
INSERT INTO Fases VALUES (1, 'Corte', NULL);
INSERT INTO Fases VALUES (2, 'Soldadura', NULL);
INSERT INTO Fases VALUES (3, 'Corte a laser', 1);
INSERT INTO Pessoal VALUES (1, 'Ana Silva');
INSERT INTO Pessoal VALUES (2, 'Rui Costa');
INSERT INTO PessoalObras VALUES (1, 5, 101, 'SERR');
INSERT INTO PessoalObras VALUES (1, 5, 102, 'SERR');
INSERT INTO PessoalObras VALUES (1, 5, 103, 'SERR');
