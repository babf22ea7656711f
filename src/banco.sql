-- Schema of banco.db, the database in the data folder (Gerais.AppPath) that BancoDeDados opens.
-- The attendance system fills funcionarios; the program reads and writes funcionarios_digitais.
--   sqlite3 /the/data/folder/banco.db < banco.sql

-- cpf is kept masked (000.000.000-00): the receive from the clock and the name lookup compare it
-- with the mask. invisivel 1 leaves the employee out of the template list.
CREATE TABLE funcionarios (
    id INTEGER PRIMARY KEY AUTOINCREMENT,
    nome TEXT,
    n_pis TEXT,
    n_identificador TEXT,
    cpf TEXT,
    invisivel INTEGER NOT NULL DEFAULT 0
);

-- One template a finger: dedo 1, 2, ... (shown as A, B, ...); template_codigo is "<key> - <dedo>";
-- tipo_biometria 16 for Inner Rep, 17 for the other models.
CREATE TABLE funcionarios_digitais (
    id INTEGER PRIMARY KEY AUTOINCREMENT,
    funcionario_id INTEGER NOT NULL REFERENCES funcionarios (id),
    template BLOB,
    dedo INTEGER,
    template_codigo TEXT,
    tipo_biometria INTEGER
);
