-- The address book: each user's contacts, keyed by a uuid.
CREATE TABLE enderecos (
    id uuid PRIMARY KEY DEFAULT gen_random_uuid(),
    username text NOT NULL REFERENCES utilizadores,
    codigo text NOT NULL DEFAULT '',
    nome text NOT NULL DEFAULT '',
    contacto text NOT NULL DEFAULT '',
    telefone text NOT NULL DEFAULT '',
    morada1 text NOT NULL DEFAULT '',
    morada2 text NOT NULL DEFAULT '',
    codigo_postal text NOT NULL DEFAULT '',
    cidade text NOT NULL DEFAULT '',
    pais text NOT NULL DEFAULT 'PT' REFERENCES paises,
    email text NOT NULL DEFAULT '',
    usa_estado text NOT NULL DEFAULT ''
);
CREATE INDEX enderecos_username ON enderecos (username);

INSERT INTO enderecos (username, codigo, nome, contacto, telefone, morada1, morada2, codigo_postal, cidade, pais, email, usa_estado) VALUES
 ('demo', 'C001', 'Armazéns do Norte, S.A.', 'Rui Costa', '223456789', 'Rua de Santa Catarina, 100', '', '4000-008', 'Porto', 'PT', 'rui.costa@example.pt', ''),
 ('demo', 'C002', 'Livraria Central', 'Marta Lopes', '213456789', 'Avenida da Liberdade, 50', '2.º Esq.', '1050-001', 'Lisboa', 'PT', 'marta@example.pt', ''),
 ('demo', 'C003', 'Hudson Imports Inc.', 'John Miller', '+1 212 555 0100', '350 Fifth Avenue', 'Suite 4200', '10118', 'New York', 'US', 'john@example.com', 'NY');
