-- Reference data: countries, US states and Canadian provinces, package types, recipient types, postal codes.
CREATE TABLE paises (
    pais text PRIMARY KEY,
    nome text NOT NULL DEFAULT '',
    ue boolean NOT NULL DEFAULT false
);

CREATE TABLE paises_estados (
    pais text NOT NULL REFERENCES paises,
    estado text NOT NULL,
    nome text NOT NULL DEFAULT '',
    PRIMARY KEY (pais, estado)
);

CREATE TABLE tipos_pacote (
    pacote text PRIMARY KEY,
    descricao text NOT NULL DEFAULT ''
);

CREATE TABLE tipos_destinatario (
    tipo_destinatario text PRIMARY KEY,
    descricao text NOT NULL DEFAULT ''
);

CREATE TABLE codigos_postais (
    pais text NOT NULL REFERENCES paises,
    codigo_postal text NOT NULL,
    localidade text NOT NULL DEFAULT '',
    PRIMARY KEY (pais, codigo_postal, localidade)
);

INSERT INTO paises (pais, nome, ue) VALUES
 ('PT', 'Portugal', true), ('ES', 'Espanha', true), ('FR', 'França', true), ('DE', 'Alemanha', true),
 ('IT', 'Itália', true), ('NL', 'Países Baixos', true), ('BE', 'Bélgica', true), ('LU', 'Luxemburgo', true),
 ('IE', 'Irlanda', true), ('GB', 'Reino Unido', false), ('CH', 'Suíça', false), ('NO', 'Noruega', false),
 ('US', 'Estados Unidos', false), ('CA', 'Canadá', false), ('BR', 'Brasil', false), ('AO', 'Angola', false);

INSERT INTO paises_estados (pais, estado, nome) VALUES
 ('US', 'CA', 'California'), ('US', 'FL', 'Florida'), ('US', 'IL', 'Illinois'), ('US', 'MA', 'Massachusetts'),
 ('US', 'NJ', 'New Jersey'), ('US', 'NY', 'New York'), ('US', 'TX', 'Texas'), ('US', 'WA', 'Washington'),
 ('CA', 'AB', 'Alberta'), ('CA', 'BC', 'British Columbia'), ('CA', 'MB', 'Manitoba'), ('CA', 'NS', 'Nova Scotia'),
 ('CA', 'ON', 'Ontario'), ('CA', 'QC', 'Quebec');

INSERT INTO tipos_pacote (pacote, descricao) VALUES
 ('caixa', 'Caixa'), ('ENV', 'Envelope'), ('LTR', 'Carta / documentos');

INSERT INTO tipos_destinatario (tipo_destinatario, descricao) VALUES
 ('E', 'Empresa'), ('P', 'Particular');

INSERT INTO codigos_postais (pais, codigo_postal, localidade) VALUES
 ('PT', '1000-001', 'Lisboa'), ('PT', '1000-002', 'Lisboa'), ('PT', '1050-001', 'Lisboa'),
 ('PT', '1100-148', 'Lisboa'), ('PT', '1200-001', 'Lisboa'),
 ('PT', '2780-001', 'Oeiras'), ('PT', '2780-005', 'Paço de Arcos'), ('PT', '2780-010', 'Carnaxide'),
 ('PT', '2790-001', 'Queijas'),
 ('PT', '4000-001', 'Porto'), ('PT', '4000-008', 'Porto'), ('PT', '4050-001', 'Porto'),
 ('PT', '4400-001', 'Vila Nova de Gaia'), ('PT', '4400-010', 'Vilar de Andorinho'),
 ('PT', '4450-001', 'Matosinhos'), ('PT', '4450-002', 'Leça da Palmeira'),
 ('PT', '3000-001', 'Coimbra'), ('PT', '4700-001', 'Braga'), ('PT', '8000-001', 'Faro'),
 ('PT', '2500-001', 'Caldas da Rainha'), ('PT', '2500-100', 'Foz do Arelho'),
 ('PT', '9000-001', 'Funchal'), ('PT', '9500-001', 'Ponta Delgada');
